' Rebuilds, under a database node of the tree, the list of update connectors recorded in the
' AggiornamentoConnettori table of that database. The single method first drops placeholder
' children left from an earlier load, opens one SqlConnection, optionally counts the rows to size
' the progress bar, then reads the connector rows ordered by server and service and either adds a
' node or refreshes the label of a matching one. Each new node gets a type, an icon and a copy of
' the parent's server, database, configuration and version in its late-bound Tag. Running LOGIXCON
' and BRARIDEX connectors also get child nodes, and LOGIXCON's share nodes are filled at once by
' their loaders. BeginUpdate, the hourglass cursor and the progress bar are set at the start and
' undone on each exit path, including a rethrown read error.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Text

Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRixCon.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " Metodi "

#Region " Rentador "

#End Region

#Region " Caricamento connettori "

#Region " Versione 2.50 "

    ''' <summary>
    ''' Fills NodoPadre, a database node, with one node per row of AggiornamentoConnettori.
    ''' NodoPadre.Tag must carry NomeServer, NomeDataBase, ConfigurazioneLanleRix and
    ''' VersioneDataBase; these are copied into every node created, so each can be loaded on its own
    ''' later.
    ''' </summary>
    Private Sub CaricaConnettoriAggiornamentoAutomatico250(ByRef NodoPadre As TreeNode)
        ' contatore is reused: first as the index of the removal loop, then reset further down to
        ' count the rows read for the progress bar.
        Dim contatore As Long
        Dim indiceNodo As Long
        Dim BloccaProgressBar As Boolean
        Dim Errore As Boolean
        Dim MessaggioErrore As String = ""
        Dim nodoConnettore As New TreeNode
        Dim nodoFiglio As New TreeNode
        Dim nodoFiglio1 As TreeNode
        Dim stringaSQL As String
        Dim lette As SqlDataReader
        Dim NomeServerConnettore As String
        Dim NomeServizioNTConnettore As String
        Dim TestoNodoConnettore As String = ""
        Dim numeroRecord As Long
        Dim nodoSuccessivo As TreeNode
        Dim esistenzaNodoConnettore As Boolean
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim indiceUltimoNodo As Long
        Dim spDatabase As SP
        Dim connessione As SqlConnection
        Dim cmd As SqlCommand


        ' SP is used here only to build the connection string from the server and database names,
        ' with the timeout taken from the control's ConnectionTimeOut_internal.
        spDatabase = New SP(ConnectionTimeOut_internal)

        ' Tag is declared as Object, so this and every Tag member access below are late-bound and
        ' resolved at run time. NodoAperto is set before any loading, so the parent is flagged
        ' open even when the connection later fails.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate suspends tree repainting while nodes are removed and added; both the normal
        ' end and the Catch that rethrows call EndUpdate to match it.
        Albero.BeginUpdate()


        'recupera informazioni nodo padre
        '********************************************************

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        'rimuove connettori precedenti
        '********************************************************

        If Not (NodoPadre.FirstNode Is Nothing) Then
            ' Only children tagged NESSUNO are removed, such as the red access-denied placeholders
            ' this method adds, so a reload drops a stale error node while connector nodes from an
            ' earlier load stay and are matched again further down.
            nodoFiglio1 = NodoPadre.FirstNode

            ' The last index is captured before anything is removed, so the loop bound stays fixed
            ' while the collection shrinks; the walk itself goes by node reference, so shifting
            ' indices do not matter.
            indiceUltimoNodo = NodoPadre.LastNode.Index

            For contatore = NodoPadre.FirstNode.Index To indiceUltimoNodo Step 1
                nodoFiglio = nodoFiglio1

                ' The next sibling is taken before the current node may be removed, because a
                ' detached node no longer points into the parent's list. Example: children A
                ' (NESSUNO), B, C give a bound of 2; pass 0 takes B and removes A, pass 1 takes C
                ' and keeps B, pass 2 keeps C.
                If contatore <> indiceUltimoNodo Then nodoFiglio1 = nodoFiglio1.NextNode

                If nodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.NESSUNO Then
                    nodoFiglio.Remove()
                End If
            Next

        End If

        'Connessione al database
        connessione = New SqlConnection(spDatabase.StringaConnessione(NomeServer, NomeDatabase))

        Try
            ' A failed Open is not thrown: Errore and MessaggioErrore carry it to the message box
            ' at the end of the outer If, and no node is added for it.
            connessione.Open()

        Catch excErrore As Exception
            Errore = True
            MessaggioErrore = excErrore.Message

        End Try

        If Errore = False Then

            'verifica presenza progressBar
            '*******************************************************
            If Not (ProgressBarCaricamentoDati_internal Is Nothing) Then

                ' BloccaProgressBar records whether a progress bar exists; every later use of the
                ' bar is guarded by it, so without a bar the connectors load the same way, just
                ' with no progress shown.
                BloccaProgressBar = True

                'Visualizza la progressBar
                ProgressBarCaricamentoDati_internal.Visible = True

                ' This count is run only to set the bar's Maximum and is skipped entirely when
                ' there is no bar.
                stringaSQL = "Select count(*) as NumeroRecord"
                stringaSQL &= " from AggiornamentoConnettori"

                cmd = New SqlCommand(stringaSQL, connessione)

                Try
                    lette = cmd.ExecuteReader()

                Catch excErrore As Exception
                    Errore = True
                    MessaggioErrore = excErrore.Message
                End Try


                If Errore = False Then
                    With lette
                        If .HasRows = True Then
                            .Read()

                            ' count(*) returns an SQL int, hence GetInt32; the value is widened
                            ' into the Long numeroRecord.
                            numeroRecord = .GetInt32(0)

                            ' With an empty table Maximum becomes 0, and the connector query then
                            ' has no rows, so Value is never raised above it.
                            ProgressBarCaricamentoDati_internal.Maximum = numeroRecord

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        ' The count reader must be closed before the second ExecuteReader on the
                        ' same connection, since a SqlConnection allows only one open reader
                        ' unless multiple active result sets are enabled.
                        .Close()

                    End With

                Else
                    ' A failing count query is shown as a red node rather than a message box;
                    ' Errore stays True, so the connector query below is not run. The NESSUNO tag
                    ' lets the removal loop of the next load delete this node.
                    nodoConnettore = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoConnettore.ForeColor = Color.Red

                    nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.NESSUNO)
                    nodoConnettore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                    nodoConnettore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                End If

            Else
                ' Without a progress bar the count query is skipped and Errore is set False
                ' explicitly, so the connector query still runs.
                BloccaProgressBar = False
                Errore = False
            End If


            If Errore = False Then

                'Inizializza il contatore della ProgressBar
                '*******************************************************
                If BloccaProgressBar = True Then
                    ' contatore, last used as the removal-loop index, restarts at zero here to
                    ' count rows for the bar.
                    contatore = 0
                    ProgressBarCaricamentoDati_internal.Value = contatore
                End If



                'Definisce la stringa SQL da inviare al database per leggere 
                'i connettori
                '*******************************************************
                stringaSQL = "Select NomeServerConnettore, NomeServizioNT"
                stringaSQL &= " from AggiornamentoConnettori"
                ' Ordering by server, then service, sets the order in which new nodes are
                ' appended; connectors already present keep their existing positions.
                stringaSQL &= " order by NomeServerConnettore, NomeServizioNT"

                cmd = New SqlCommand(stringaSQL, connessione)

                Try
                    ' Same pattern as the count: a failure is recorded, and the Else further down
                    ' adds a red access-denied node in place of the list.
                    lette = cmd.ExecuteReader()
                Catch excErrore As Exception
                    Errore = True
                    MessaggioErrore = excErrore.Message
                End Try


                If Errore = False Then
                    With lette

                        If .HasRows = True Then

                            ' This Try covers only the reading loop, including the child loaders
                            ' it calls; on any exception it closes the reader and connection,
                            ' hides the bar, ends the tree update and restores the cursor, then
                            ' rethrows so the caller still sees the error.
                            Try
                            Do While .Read()

                                'Far avanzare la barra di progressione
                                If BloccaProgressBar = True Then
                                    contatore = contatore + 1
                                    ' The guard keeps Value within Maximum: if rows were added
                                    ' between the count and this query, Value would otherwise
                                    ' exceed Maximum and the ProgressBar would throw. Example: a
                                    ' count of 3 with four rows read gives Value 1, 2, 3 and
                                    ' leaves it at 3 on the fourth.
                                    If contatore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = contatore
                                    End If
                                End If


                                ' The server name is trimmed and lower-cased, the service name
                                ' only trimmed; because the Select Cases compare UCase of the
                                ' service, " logixweb " and "LOGIXWEB" map to the same connector
                                ' kind, while the stored NomeServizioNT keeps its case.
                                NomeServerConnettore = LCase(Trim(.GetString(0)))
                                NomeServizioNTConnettore = Trim(.GetString(1))

                                ' The label is the server name followed by a localized connector
                                ' kind in brackets. Example: the row (" SRV01 ", "logixweb") gives
                                ' "srv01 [" plus LanleRix_Web_Connector plus "]"; an unlisted
                                ' service such as "FOO" falls to Connettore_non_riconosciuto.
                                Select Case UCase(NomeServizioNTConnettore)
                                    Case "LOGIXCON"
                                        TestoNodoConnettore = NomeServerConnettore & " [" & My.Resources.LanleRix_Connector & "]"
                                    Case "LOGIXWEB"
                                        TestoNodoConnettore = NomeServerConnettore & " [" & My.Resources.LanleRix_Web_Connector & "]"
                                    Case "LOGIXPORTAL"
                                        TestoNodoConnettore = NomeServerConnettore & " [" & My.Resources.LanleRix_Portal_Connector & "]"
                                    Case "BRARIDEX"
                                        TestoNodoConnettore = NomeServerConnettore & " [" & My.Resources.LanleRix_Connector_per_Microsoft_SCCM & "]"
                                    Case "DORMENIX"
                                        TestoNodoConnettore = NomeServerConnettore & " [" & My.Resources.LanleRix_Open_Connector & "]"
                                    Case Else
                                        TestoNodoConnettore = NomeServerConnettore & " [" & My.Resources.Connettore_non_riconosciuto & "]"
                                End Select

                                'Verifica se il nodo connettore è già aggiunto al 
                                'nodo padre
                                '*******************************************************

                                nodoSuccessivo = NodoPadre.FirstNode

                                ' Reset for each row; it becomes True only when a child with the
                                ' same server and service is found.
                                esistenzaNodoConnettore = False


                                ' Only a parent with no children at all takes this branch; once
                                ' one node exists, every later row goes through the search in the
                                ' Else, which builds new nodes with the same code.
                                If NodoPadre.FirstNode Is Nothing Then
                                    'Se il nodo connettore è uno di quelli NON ancora 
                                    'elencati
                                    '*******************************************************

                                    nodoConnettore = NodoPadre.Nodes.Add(TestoNodoConnettore)

                                    Select Case UCase(NomeServizioNTConnettore)
                                        Case "LOGIXCON"

                                            nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_LANLERIX_CON_CONNECTOR)

                                            ' RecuperaImmagineConnettore250 supplies the icon
                                            ' index, and that index also decides the children:
                                            ' they are added below only when it equals the started
                                            ' LanleRix connector image.
                                            nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                            nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                            nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                            ' A connector shown with the started icon gets three
                                            ' children: data shares, script shares and update log;
                                            ' otherwise the node is left without children.
                                            If nodoConnettore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_LANLERIX_AVVIATO) Then

                                                nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Condivisioni_dati)
                                                nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_CON_DATA_SHARE)

                                                nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                nodoFiglio.Tag.NomeServer = NomeServer
                                                nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                ' The Tag is filled before this call, so the node
                                                ' handed to the loader already carries connector,
                                                ' server, database, configuration and version; the
                                                ' script-share loader below is called the same way.
                                                ConnettoreLanleRixConCaricaDataShares(nodoFiglio)

                                                nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Condivisioni_script)
                                                nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_CON_SCRIPT_SHARES)

                                                nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                nodoFiglio.Tag.NomeServer = NomeServer
                                                nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                ConnettoreLanleRixConCaricaScriptShares(nodoFiglio)

                                                ' The log node gets the same context but no loader
                                                ' call, so its contents are not filled by this
                                                ' method.
                                                nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Log_aggiornamento)
                                                nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_LOG_AGGIORNAMENTO)

                                                nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                nodoFiglio.Tag.NomeServer = NomeServer
                                                nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)

                                            End If

                                        Case "LOGIXWEB"

                                            nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_LOGIXWEB_CONNECTOR)

                                            nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                            nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                            nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB

                                        Case "LOGIXPORTAL"

                                            nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_LOGIXPORTAL_CONNECTOR)

                                            nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                            nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                            nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL

                                        Case "BRARIDEX"

                                            nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_MICROSOFT_CONNECTOR)

                                            nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                            nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                            nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO

                                            ' For BRARIDEX the started Microsoft icon gates a
                                            ' single update-log child; LOGIXWEB, LOGIXPORTAL and
                                            ' unlisted services get no children here.
                                            If nodoConnettore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO) Then
                                                nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Log_aggiornamento)
                                                nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_MICROSOFT_LOG_AGGIORNAMENTO)

                                                nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO

                                                nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                nodoFiglio.Tag.NomeServer = NomeServer
                                                nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)

                                            End If

                                        Case Else

                                            ' Unlisted services still get a node, with the generic
                                            ' root type, so no row of the table is skipped.
                                            nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_GENERICO)

                                            nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                            nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                            nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_GENERICO

                                    End Select

                                    ' These fields are written after the Select Case because each
                                    ' Case replaces the Tag with a new TipoNodo, which would
                                    ' discard anything written earlier.
                                    nodoConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                    nodoConnettore.Tag.NomeServizioNT = NomeServizioNTConnettore

                                    nodoConnettore.Tag.NomeServer = NomeServer
                                    nodoConnettore.Tag.NomeDataBase = NomeDatabase
                                    nodoConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    nodoConnettore.Tag.VersioneDataBase = VersioneDatabase
                                Else
                                    'Se il nodo connettore appartiene a quelli già 
                                    'elencati nel nodo padre
                                    '*******************************************************

                                    For indiceNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index Step 1


                                        ' Each child is compared, including connector nodes kept
                                        ' from an earlier load; VB late binding resolves
                                        ' Nomeserverconnettore case-insensitively to the member
                                        ' set on creation. The loop does not stop at a match, and
                                        ' the stored server name is already trimmed and
                                        ' lower-cased like the row values.
                                        If nodoSuccessivo.Tag.Nomeserverconnettore = NomeServerConnettore And nodoSuccessivo.Tag.NomeServizioNT = NomeServizioNTConnettore Then
                                            esistenzaNodoConnettore = True
                                            nodoConnettore = nodoSuccessivo

                                            ' A match only refreshes the label: the node keeps its
                                            ' type, icon and children from the earlier load, so
                                            ' its icon is not recomputed here. A duplicate row
                                            ' with the same server and service also ends up here,
                                            ' so it yields one node.
                                            nodoConnettore.Text = TestoNodoConnettore
                                        End If

                                        ' The For supplies only the number of passes; the actual
                                        ' walk follows NextNode from the first child.
                                        nodoSuccessivo = nodoSuccessivo.NextNode

                                    Next


                                    'Se il nodo connettore è uno di quelli NON ancora 
                                    'elencati
                                    '*******************************************************
                                    If esistenzaNodoConnettore = False Then

                                        ' Same construction as the empty-parent branch above; a
                                        ' change to one branch must be repeated in the other to
                                        ' keep both paths building identical nodes.
                                        nodoConnettore = NodoPadre.Nodes.Add(TestoNodoConnettore)

                                        Select Case UCase(NomeServizioNTConnettore)
                                            Case "LOGIXCON"

                                                nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_LANLERIX_CON_CONNECTOR)

                                                nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                                nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                                nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                If nodoConnettore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_LANLERIX_AVVIATO) Then

                                                    nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Condivisioni_dati)
                                                    nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_CON_DATA_SHARE)

                                                    nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                    nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                    nodoFiglio.Tag.NomeServer = NomeServer
                                                    nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                    nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                    ConnettoreLanleRixConCaricaDataShares(nodoFiglio)

                                                    nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Condivisioni_script)
                                                    nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_CON_SCRIPT_SHARES)

                                                    nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_CHIUSA)
                                                    nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CARTELLA_APERTA)

                                                    nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                    nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                    nodoFiglio.Tag.NomeServer = NomeServer
                                                    nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                    nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                    ConnettoreLanleRixConCaricaScriptShares(nodoFiglio)

                                                    nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_LANLERIX_LOG_AGGIORNAMENTO)

                                                    nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX

                                                    nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                    nodoFiglio.Tag.NomeServer = NomeServer
                                                    nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                    nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix

                                                    nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    ' Here VersioneDataBase is written after the icons
                                                    ' rather than with the other fields; the log node
                                                    ' ends with the same Tag contents as in the first
                                                    ' branch.
                                                    nodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                                End If

                                            Case "LOGIXWEB"

                                                nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_LOGIXWEB_CONNECTOR)

                                                nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                                nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                                nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB

                                            Case "LOGIXPORTAL"

                                                nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_LOGIXPORTAL_CONNECTOR)

                                                nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                                nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                                nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL

                                            Case "BRARIDEX"

                                                nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_MICROSOFT_CONNECTOR)

                                                nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                                nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                                nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO

                                                If nodoConnettore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO) Then
                                                    nodoFiglio = nodoConnettore.Nodes.Add(My.Resources.Log_aggiornamento)
                                                    nodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_MICROSOFT_LOG_AGGIORNAMENTO)

                                                    nodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO

                                                    nodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                                    nodoFiglio.Tag.NomeServizioNT = NomeServizioNTConnettore
                                                    nodoFiglio.Tag.NomeServer = NomeServer
                                                    nodoFiglio.Tag.NomeDataBase = NomeDatabase
                                                    nodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                                    nodoFiglio.Tag.VersioneDataBase = VersioneDatabase

                                                    nodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                    nodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_LOG)
                                                End If

                                            Case Else

                                                nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.ROOT_RETE_CONNETTORE_GENERICO)

                                                nodoConnettore.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNTConnettore)
                                                nodoConnettore.SelectedImageIndex = nodoConnettore.ImageIndex

                                                nodoConnettore.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_GENERICO

                                        End Select

                                        nodoConnettore.Tag.NomeServerConnettore = NomeServerConnettore
                                        nodoConnettore.Tag.NomeServizioNT = NomeServizioNTConnettore

                                        nodoConnettore.Tag.NomeServer = NomeServer
                                        nodoConnettore.Tag.NomeDataBase = NomeDatabase
                                        nodoConnettore.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        nodoConnettore.Tag.VersioneDataBase = VersioneDatabase
                                    End If

                                End If

                            Loop
                            Catch
                                ' The reader is closed before its connection, and the bar, tree
                                ' and cursor are restored just as on the normal path.
                                .Close()
                                connessione.Close()
                                If BloccaProgressBar = True Then ProgressBarCaricamentoDati_internal.Visible = False
                                Albero.EndUpdate()
                                RaiseEvent MostraCursoreDefault()
                                ' Throw without an argument rethrows the original exception with
                                ' its stack trace intact.
                                Throw
                            End Try
                        End If

                        ' Also reached when the query returned no rows; the parent then keeps only
                        ' the children that survived the removal loop.
                        .Close()

                    End With
                Else
                    ' As with the count query, a failing connector query becomes a red NESSUNO
                    ' node, deleted again at the start of the next load.
                    nodoConnettore = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoConnettore.ForeColor = Color.Red

                    nodoConnettore.Tag = New TipoNodo(TipoNodoAlberoStruttura.NESSUNO)
                    nodoConnettore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                    nodoConnettore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONNETTORE_VIETATO)
                End If
            End If

            ' Closed here on both the success and the query-failure paths; when Open failed there
            ' is nothing to close.
            connessione.Close()

        Else
            ' Only a failed Open reaches this message box; query failures were shown as red nodes
            ' instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        'Nasconde la progressBar
        If BloccaProgressBar = True Then
            ' BloccaProgressBar is set only after a successful Open, so when Open failed the bar
            ' was never shown and is left untouched.
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Matches the BeginUpdate at the start; the Catch path calls it itself and rethrows, so it
        ' is not reached twice.
        Albero.EndUpdate()

        ' Pairs with the hourglass event raised at the start of the method.
        RaiseEvent MostraCursoreDefault()


    End Sub

#End Region

#End Region

#End Region

End Class

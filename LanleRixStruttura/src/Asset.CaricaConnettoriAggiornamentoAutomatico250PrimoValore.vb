' Adds a single update-connector entry under a database node in the structure tree, using the
' server, database, configuration and version held in that node's Tag. It opens a SQL connection,
' reads AggiornamentoConnettori sorted by connector server and service name, and uses only the
' first row. That row either refreshes the text of an existing child with the same connector
' server and service, or becomes a new child whose Tag, icon and, for two started connector kinds,
' sub-nodes are filled in. A failed connection shows a message box and adds nothing; a failed
' query adds a red access-denied child instead. Every node created here receives its own copy of
' the server, database, configuration and version values, so later handlers can work from that
' node alone.
Imports System.Security.Cryptography
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports System.ServiceProcess
Imports LanleRix.ModuliComuni
Imports System.Environment
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' NodoPadre is never reassigned, so passing it ByRef changes nothing here; only its child
    ''' collection is altered. Its Tag must not be Nothing and must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and VersioneDataBase, because those members are read through late
    ''' binding and resolved at run time.
    ''' </summary>
    Private Sub CaricaConnettoriAggiornamentoAutomatico250PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NodoFiglioFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version
        Dim i As Integer
        Dim NodePadreok As Boolean
        Dim NodoApp As TreeNode
        Dim CnDB As SqlConnection
        Dim CmdDB As SqlCommand
        ' Assigned only when ExecuteReader succeeds, and read only while Errore is still False, so
        ' the Nothing start value is never used.
        Dim RdrDB As SqlDataReader = Nothing
        Dim SQLQuery As String
        ' One flag covers two stages: it is set either by a failed Open or by a failed
        ' ExecuteReader, and the two cases are handled differently further down.
        Dim Errore As Boolean
        Dim Err1 As String = ""
        ' Both values come from the first query row; the connector server is lower-cased and the
        ' service name keeps its case.
        Dim NomeServerConnettore, NomeServizioNT As String
        Dim TestoNodo As String
        'Recupero informazioni nodo padre
        'E Istanzio nodo di connessione
        Dim SPs As New SP(Me.ConnectionTimeOut_internal)

        ' Late-bound reads from the parent's Tag; these four values are copied onto every node
        ' this method creates.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        CnDB = New SqlConnection(SPs.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ' An Open failure is caught here, and its message is kept in Err1 for the message box
            ' at the end of the method.
            CnDB.Open()
        Catch ex As Exception
            Errore = True
            Err1 = ex.Message
        End Try
        If Errore = False Then
            ' The Finally closes the connection whether the query fails, a tree step throws, or
            ' everything succeeds.
            Try
            SQLQuery = "Select NomeServerConnettore, NomeServizioNT"
            SQLQuery = SQLQuery & " from AggiornamentoConnettori"
            SQLQuery = SQLQuery & " order by NomeServerConnettore, NomeServizioNT"
            CmdDB = New SqlCommand(SQLQuery, CnDB)
            Try
                ' Any exception from running the query lands here, and it is later shown as an
                ' access-denied node rather than as a message box.
                RdrDB = CmdDB.ExecuteReader
            Catch ex As Exception
                Errore = True
                Err1 = ex.Message
            End Try
            If Errore = False Then
                'COnnetto il reader in LEtta
                With RdrDB
                    ' With zero rows, no node is added and no message is shown, so the parent
                    ' stays exactly as it was.
                    If .HasRows = True Then
                        ' Read is called once and its result is not checked, because HasRows
                        ' guarantees one row; only the first row of the ORDER BY sequence is
                        ' shown, and any further connectors are ignored.
                        .Read()
                        ' The connector server is trimmed and lower-cased so the comparison with
                        ' stored Tag values below matches however the database cased it. GetString
                        ' throws on a NULL column, and such an exception leaves the method after
                        ' the Finally has closed the connection.
                        NomeServerConnettore = LCase(Trim(.GetString(0)))
                        ' Only trimmed, so the Tag keeps the service name as read; every type
                        ' check upper-cases it first.
                        NomeServizioNT = Trim(.GetString(1))
                        ' For example, a row of " SRV01 " and "logixweb " gives
                        ' NomeServerConnettore "srv01" and NomeServizioNT "logixweb", which
                        ' upper-cases to "LOGIXWEB" and yields "srv01 [" & LanleRix_Web_Connector
                        ' & "]" as the node text.
                        Select Case UCase(NomeServizioNT)
                            Case "LOGIXCON"
                                TestoNodo = NomeServerConnettore & " [" & My.Resources.LanleRix_Connector & "]"
                            Case "LOGIXWEB"
                                TestoNodo = NomeServerConnettore & " [" & My.Resources.LanleRix_Web_Connector & "]"
                            Case "LOGIXPORTAL"
                                TestoNodo = NomeServerConnettore & " [" & My.Resources.LanleRix_Portal_Connector & "]"
                            Case "BRARIDEX"
                                TestoNodo = NomeServerConnettore & " [" & My.Resources.LanleRix_Connector_per_Microsoft_SCCM & "]"
                            Case "DORMENIX"
                                TestoNodo = NomeServerConnettore & " [" & My.Resources.LanleRix_Open_Connector & "]"
                            ' Any other service name still gets a node, labelled with the
                            ' unrecognised-connector resource; it is built as a generic connector
                            ' below.
                            Case Else
                                TestoNodo = NomeServerConnettore & " [" & My.Resources.Connettore_non_riconosciuto & "]"
                        End Select

                        'Cerco nel nodo padre il connettore
                        'se trovato lo apro
                        'altrimenti lo istanzio
                        NodoApp = NodoPadre.FirstNode
                        ' Becomes True only if an existing child matches both the connector server
                        ' and the service name.
                        NodePadreok = False
                        ' With no children there is nothing to search, and the loop bounds below
                        ' would fail, since FirstNode.Index cannot be read from Nothing; so the
                        ' node is added directly.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(TestoNodo)
                            Select Case UCase(NomeServizioNT)
                                Case "LOGIXCON"
                                    ' A fresh TipoNodo must be assigned before any Tag member is
                                    ' set, because each following Tag assignment is a late-bound
                                    ' call on that object.
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_LANLERIX)
                                    ' The icon comes from RecuperaImmagineConnettore250 for this
                                    ' server, database, connector and service. SelectedImageIndex
                                    ' is set to the same value so the icon does not change when
                                    ' the node is selected.
                                    NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                    NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                    NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                    ' Sub-nodes are added only when the returned index equals the
                                    ' index of the started LanleRix connector icon; in any other
                                    ' state the connector node has no children. IndexOfKey returns
                                    ' -1 for a key that is not in the list.
                                    If NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_LANLERIX_AVVIATO) Then
                                        'Data Shares
                                        NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Condivisioni_dati)
                                        ' The share folders show a closed icon normally and an
                                        ' open icon when selected.
                                        NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.DATASHARE)
                                        NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                        NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        ' Called only after the Tag is fully populated, so the
                                        ' connection context is already in place if the loader
                                        ' reads it from the node.
                                        ConnettoreLanleRixConCaricaDataShares(NodoFiglioFiglio)

                                        'Carambola Shares
                                        NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Condivisioni_script)
                                        NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CARAMBOLASHARES)
                                        NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                        NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                        NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        ' Same pattern as the data shares: the Tag is filled
                                        ' first, then the script-share loader is given the node.
                                        ConnettoreLanleRixConCaricaScriptShares(NodoFiglioFiglio)

                                        'Log Aggiornamento
                                        NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Log_aggiornamento)
                                        ' The log node gets no loader call here; it carries only
                                        ' its type, the context values and the log icon.
                                        NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogAggiornamento250)
                                        NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                        NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    End If
                                ' Web and portal connectors never get sub-nodes, whatever icon
                                ' they receive.
                                Case "LOGIXWEB"
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_LOGIXWEB)
                                    NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                    NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                    NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                Case "LOGIXPORTAL"
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_LOGIXPORTAL)
                                    NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                    NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                    NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                Case "BRARIDEX"
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_MICROSOFT_RALBETO)
                                    NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                    NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                    NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                    ' This connector type gets only an update-log child, and only
                                    ' when its icon is the started Microsoft connector icon.
                                    If NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO) Then
                                        'Log Aggiornamento
                                        NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Log_aggiornamento)
                                        ' It uses a different log node type from the LanleRix log,
                                        ' so the two logs can be told apart by type.
                                        NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogAggiornamento250MicrosoftSCCM)
                                        NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                        NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                        NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                        NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                        NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                    End If
                                ' Unrecognised service names become generic connectors with no
                                ' children.
                                Case Else
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_GENERICO)
                                    NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                    NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                    NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_GENERICO
                            End Select
                            ' These common fields are set after the Select because each case
                            ' assigns a new TipoNodo; set earlier, they would be lost.
                            NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                            NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDatabase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                        Else
                            ' i only counts the iterations, one per child, while NodoApp steps
                            ' through the children via NextNode. The loop does not stop at a
                            ' match, so if two children match, the last one is used.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Late-bound member names are resolved without regard to case in
                                ' Visual Basic, so Nomeserverconnettore reaches the same member as
                                ' NomeServerConnettore. The And here evaluates both comparisons.
                                If NodoApp.Tag.Nomeserverconnettore = NomeServerConnettore And _
                                   NodoApp.Tag.NomeServizioNT = NomeServizioNT Then
                                    NodePadreok = True
                                    NodoFiglio = NodoApp
                                    ' A reused node only has its text refreshed; its Tag, icon and
                                    ' sub-nodes keep the values set when it was created, so a
                                    ' change in the connector's state is not reflected here.
                                    NodoFiglio.Text = TestoNodo
                                End If
                                NodoApp = NodoApp.NextNode
                            Next
                            ' No match means the same construction as for an empty parent,
                            ' repeated in this branch; a change to one copy must be made in the
                            ' other as well.
                            If NodePadreok = False Then
                                NodoFiglio = NodoPadre.Nodes.Add(TestoNodo)
                                Select Case UCase(NomeServizioNT)
                                    Case "LOGIXCON"
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_LANLERIX)
                                        NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                        NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                        ' Same started-icon test as for the first-child case: the
                                        ' three folder and log children appear only for a started
                                        ' LanleRix connector.
                                        If NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_LANLERIX_AVVIATO) Then
                                            'Data Shares
                                            NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Condivisioni_dati)
                                            NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.DATASHARE)
                                            NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                            NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                            ConnettoreLanleRixConCaricaDataShares(NodoFiglioFiglio)

                                            'Carambola Shares
                                            NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Condivisioni_script)
                                            NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CARAMBOLASHARES)
                                            NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                            NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                            NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                            NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                            ConnettoreLanleRixConCaricaScriptShares(NodoFiglioFiglio)

                                            'Log Aggiornamento
                                            NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Log_aggiornamento)
                                            NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogAggiornamento250)
                                            NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
                                            NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                            NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                            NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        End If
                                    Case "LOGIXWEB"
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_LOGIXWEB)
                                        NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                        NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXWEB
                                    Case "LOGIXPORTAL"
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_LOGIXPORTAL)
                                        NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                        NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_LOGIXPORTAL
                                    Case "BRARIDEX"
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_MICROSOFT_RALBETO)
                                        NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                        NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                        ' As in the earlier branch, the SCCM-type log child
                                        ' depends on the started Microsoft icon.
                                        If NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_MICROSOFT_AVVIATO) Then
                                            'Log Aggiornamento
                                            NodoFiglioFiglio = NodoFiglio.Nodes.Add(My.Resources.Log_aggiornamento)
                                            NodoFiglioFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.LogAggiornamento250MicrosoftSCCM)
                                            NodoFiglioFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_MICROSOFT_RALBETO
                                            NodoFiglioFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                            NodoFiglioFiglio.Tag.NomeServizioNT = NomeServizioNT
                                            NodoFiglioFiglio.Tag.NomeServer = NomeServer
                                            NodoFiglioFiglio.Tag.NomeDataBase = NomeDatabase
                                            NodoFiglioFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                            NodoFiglioFiglio.Tag.VersioneDataBase = VersioneDatabase
                                            NodoFiglioFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                            NodoFiglioFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
                                        End If
                                    ' Generic fallback, identical to the empty-parent branch.
                                    Case Else
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CONNETTORE_GENERICO)
                                        NodoFiglio.ImageIndex = RecuperaImmagineConnettore250(NomeServer, NomeDatabase, NomeServerConnettore, NomeServizioNT)
                                        NodoFiglio.SelectedImageIndex = NodoFiglio.ImageIndex
                                        NodoFiglio.Tag.TipoConnettoreAggiornamento = TipoConnettoreAggiornamento.CONNETTORE_GENERICO
                                End Select
                                NodoFiglio.Tag.NomeServerConnettore = NomeServerConnettore
                                NodoFiglio.Tag.NomeServizioNT = NomeServizioNT
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDatabase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                            End If
                        End If
                    End If
                End With
            Else
                ' Reached only when the query failed after a successful Open. No existing child is
                ' searched here, so each failing call adds another access-denied node.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                ' Red text and the forbidden-connector icon mark the node, and its ACCESSO_NEGATO
                ' type lets other code tell it apart from connector nodes.
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ACCESSO_NEGATO)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_VIETATO)
            End If
            Finally
            ' Runs for both a successful and a failed query; the reader is not closed separately
            ' in this method.
            CnDB.Close()
            End Try
        Else
            ' Only a failed Open reaches this point; the parent gets no new child, and the user
            ' sees the connection error text followed by the exception message.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Err1, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

End Class

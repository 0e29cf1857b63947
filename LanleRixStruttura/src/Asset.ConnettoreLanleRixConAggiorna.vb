' Works out the live state of a registered connector and redraws that connector's node in the
' structure tree to match. RecuperaStatoConnettore350 reads the connector's TCP port, type and NT
' service name from AggiornamentoConnettori. For NT-service connectors it then checks the Windows
' service through ServiceControllerConnettore and probes the remoting endpoint with a trivial sum
' call, mapping the outcome to a ConnectorStatus. Both ConnettoreLanleRixConAggiorna routines
' follow the same sequence: show the hourglass, copy connector fields out of the node's late-bound
' Tag, set the node icon, clear the children between BeginUpdate and EndUpdate on Albero, and
' re-add data share, script share and update log children only for a started connector. The 250
' routine decides "started" by comparing the icon index with the started-connector image, while
' the 350 routine uses the ConnectorStatus it stores in the Tag and also copies the GUID and
' status into each child.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Runtime.Remoting
Imports System.ServiceProcess
Imports LanleRix.Forms.CustomWindow
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.ImageControls.ImageControl
Imports LanleRix.ModuliComuni.Comandi
Imports LanleRix.ModuliStampa.Stampa
Imports LanleRix.Registry.Registro
Imports LanleRix.StoredProcedures.Sp
Imports LanleRix.Strutture.AggAssetMobile

#End Region 'Imports

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "ServiceController"

#Region "Proprietà"
#End Region 'Proprietà

#End Region 'ServiceController

#Region "Dichiarazioni variabili"

#Region "Proprietà"
#Region "Rentador"
#End Region 'Rentador
#End Region 'Proprietà

#Region "Proprietà"
#Region "Rentador"
#End Region 'Rentador
#End Region 'Proprietà

#End Region 'Dichiarazioni variabili

#Region "Gestione aggiornamento Macchine da procedura"

#Region "Subroutine"

#Region "Generale"
#End Region 'Generale

#Region "Generale"
#End Region 'Generale

#End Region 'Subroutine

#End Region 'Gestione aggiornamento Macchine da procedura

#Region "Funzioni Aggiornamento Connettore"
    ''' <summary>
    ''' Returns ERROR when the database cannot be opened or queried, when no connector row exists,
    ''' when the server or service name is blank, or when the service status cannot be read. It
    ''' returns STOPPED when the Windows service is neither running nor paused, and WARNING for a
    ''' web-service connector or when the remoting probe fails. RUNNING or PAUSED is returned only
    ''' when the service is in that state and the remote sum call succeeds.
    ''' </summary>
    Private Function RecuperaStatoConnettore350(ByVal NomeServer As String, _
                                                ByVal NomeDataBase As String, _
                                                ByVal GUIDConnettore As Guid, _
                                                ByVal NomeServerConnettore As String) As LanleRix.StoredProcedures.ConnectorStatus

        ' The default stays the result when the type is lanlerix (that case does nothing) or
        ' when the type matches no Case.
        Dim StatoConnettore As LanleRix.StoredProcedures.ConnectorStatus = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_ERROR

        Dim UrlRemoting As String
        ' These instances are used only for GetType when asking Activator.GetObject for a proxy;
        ' in the branch that runs, the instance is replaced by the proxy.
        Dim MetodiRemoti As New LanleRixCon.MetodiRemoti.Metodi
        Dim MetodiRemotiPOS As New BrariDex.MetodiRemoti.Metodi
        Dim ConnectorMethods As New DormeNix.RemoteMethods.ConnectorMethods

        Dim ConnessioneRemotingServer As Boolean
        ' ErroreRilevato gates every later step: once a failed open, a failed query or a missing
        ' row sets it, the remaining work is skipped and the function falls to the final ERROR
        ' branch.
        Dim ErroreRilevato As Boolean = False
        Dim IstruzioneSQL As String
        Dim SDR As SqlDataReader = Nothing
        Dim Sp As New StoredProcedures.Sp(ConnectionTimeOut_internal)
        Dim ConnessioneSQL As SqlConnection
        Dim Comando As SqlCommand

        Dim PortaTCP As Integer

        Dim TipoConnettore As LanleRix.StoredProcedures.ConnectorType

        Dim Connettore As String = ""

        '*** Verifica del Remoting JIT verso i WS per i connettori
        Dim ConnessioneServerConnettore As Boolean = False

        ' A failed open is caught and its message kept only in a local, so the caller sees only
        ' the ERROR status; unlike the missing-row case below, no message box is shown.
        ConnessioneSQL = New SqlConnection(Sp.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            ErroreRilevato = True
            Dim MsgErrore As String = ex.Message
        End Try

        If ErroreRilevato = False Then
            'Esistono Connettori in Aggiornamento
            IstruzioneSQL = "Select PortaTCP, TipoConnettore, NomeServizioNT"
            IstruzioneSQL &= " from AggiornamentoConnettori"
            IstruzioneSQL &= " where GUIDConnettore = @GUIDConnettore"
            IstruzioneSQL &= "   and upper(NomeServerConnettore) = @NomeServerConnettore"

            Comando = New SqlCommand(IstruzioneSQL, ConnessioneSQL)
            ' The GUID is sent as its string form.
            Comando.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore.ToString)
            ' Both sides are uppercased, so the server match ignores case; for example " srv01 "
            ' is sent as "SRV01" and matches a stored "Srv01".
            Comando.Parameters.AddWithValue("@NomeServerConnettore", UCase(Trim(NomeServerConnettore)))

            Try
                SDR = Comando.ExecuteReader
            Catch ex As Exception
                ErroreRilevato = True
                Dim MsgErrore As String = ex.Message
            End Try

            If ErroreRilevato = False Then
                With SDR
                    ' Only the first row is read, so if the same GUID and server appear more than
                    ' once, the first returned row decides the port, type and service name.
                    If .HasRows Then
                        .Read()
                        PortaTCP = .GetInt32(0)

                        ' The type column is converted late-bound into the ConnectorType enum.
                        ' Column 2 becomes Connettore, the NT service name used both for the
                        ' ServiceController and to pick the remoting endpoint below.
                        TipoConnettore = .GetValue(1)
                        Connettore = Trim(.GetString(2))
                    Else
                        ErroreRilevato = True
                        MsgBox(My.Resources.Tipo_connettore_non_registrato_Impossibile_recuperare_le_informazioni_sulla_configurazione, _
                               MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With
            End If

            ' The connection is closed on the found, not-found and failed-query paths, before any
            ' probing of the connector starts.
            ConnessioneSQL.Close()
        End If

        'Verifica stato del Connettore
        If ErroreRilevato = False Then

            Select Case TipoConnettore
                Case LanleRix.StoredProcedures.ConnectorType.WEB_PAGE
                    'nulla
                Case LanleRix.StoredProcedures.ConnectorType.WEB_SERVICE
                    ' A web-service connector is not probed at all and is reported as WARNING.
                    StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_WARNING
                Case LanleRix.StoredProcedures.ConnectorType.NT_SERVICE

                    ' ConnessioneServerConnettore is a failure flag. It becomes True when the
                    ' server or service name is blank or when reading the service status throws,
                    ' and True leads to ERROR below.
                    If Trim(NomeServerConnettore) <> "" And Trim(Connettore) <> "" Then
                        ServiceControllerConnettore.MachineName = NomeServerConnettore
                        ServiceControllerConnettore.ServiceName = Connettore

                        ' The same controller object is reused whenever this function runs, so
                        ' Refresh follows the change of MachineName and ServiceName before the
                        ' status is read for this service.
                        ServiceControllerConnettore.Refresh()

                        ' Reading Status is the reachability test: an unknown service or an
                        ' unreachable machine throws here, and the value read is discarded.
                        Try
                            Dim Stato As ServiceProcess.ServiceControllerStatus = ServiceControllerConnettore.Status
                        Catch ex As Exception
                            ConnessioneServerConnettore = True
                        End Try
                    Else
                        ConnessioneServerConnettore = True
                    End If

                    If ConnessioneServerConnettore = False Then
                        ' Only Running or Paused services get the remoting probe; any other state,
                        ' such as Stopped or StartPending, yields STOPPED without contacting the
                        ' endpoint.
                        If ServiceControllerConnettore.Status = ServiceProcess.ServiceControllerStatus.Running Or ServiceControllerConnettore.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                            'Test Connessione verso il Windows Service
                            Select Case UCase(Connettore)
                                Case "LOGIXCON"
                                    UrlRemoting = "tcp://" & NomeServerConnettore & ":" & PortaTCP & "/Metodi"
                                    Try
                                        MetodiRemoti = DirectCast(Activator.GetObject(MetodiRemoti.GetType, UrlRemoting), LanleRixCon.MetodiRemoti.Metodi)
                                    Catch ex As Exception
                                        Dim MsgErrore As String = ex.Message
                                        ConnessioneRemotingServer = True
                                    End Try
                                    If MetodiRemoti IsNot Nothing Then
                                        Try
                                            ' GetObject only builds a proxy without contacting the
                                            ' server, so this Somma(1, 1) call is what actually
                                            ' checks that the endpoint answers; its result is
                                            ' ignored.
                                            Dim Val As Integer = MetodiRemoti.Somma(1, 1)
                                        Catch ex As Exception
                                            Dim MsgErrore As String = ex.Message
                                            ConnessioneRemotingServer = True
                                        End Try
                                    End If

                                Case "BRARIDEX"
                                    UrlRemoting = "tcp://" & NomeServerConnettore & ":" & PortaTCP & "/Metodi"
                                    Try
                                        MetodiRemotiPOS = DirectCast(Activator.GetObject(MetodiRemotiPOS.GetType, UrlRemoting), BrariDex.MetodiRemoti.Metodi)
                                    Catch ex As Exception
                                        Dim MsgErrore As String = ex.Message
                                        ConnessioneRemotingServer = True
                                    End Try
                                    If MetodiRemotiPOS IsNot Nothing Then
                                        Try
                                            ' Same probe as the LOGIXCON branch, against the
                                            ' BrariDex remote type on the same "/Metodi" endpoint
                                            ' name.
                                            Dim Val As Integer = MetodiRemotiPOS.Somma(1, 1)
                                        Catch ex As Exception
                                            Dim MsgErrore As String = ex.Message
                                            ConnessioneRemotingServer = True
                                        End Try
                                    End If

                                Case Else

                                    ' Every other service name uses the "/ConnectorMethods"
                                    ' endpoint and the DormeNix type, probed with Sum(1, 1).
                                    UrlRemoting = "tcp://" & NomeServerConnettore & ":" & PortaTCP & "/ConnectorMethods"

                                    Try
                                        ConnectorMethods = DirectCast(Activator.GetObject(ConnectorMethods.GetType(), UrlRemoting), DormeNix.RemoteMethods.ConnectorMethods)
                                    Catch ex As Exception
                                        Dim MsgErrore As String = ex.Message
                                        ConnessioneRemotingServer = True
                                    End Try

                                    If Not ConnectorMethods Is Nothing Then
                                        Try
                                            Dim Ris As Integer = ConnectorMethods.Sum(1, 1)
                                        Catch ex As Exception
                                            Dim MsgErrore As String = ex.Message
                                            ConnessioneRemotingServer = True
                                        End Try
                                    End If

                            End Select

                            ' The flag covers both proxy creation and the test call in whichever
                            ' branch ran, so a service whose endpoint does not answer is reported
                            ' as WARNING rather than RUNNING.
                            If ConnessioneRemotingServer = False Then
                                ' Status here is Running or Paused because of the filter above, so
                                ' anything not Running is reported as PAUSED.
                                If ServiceControllerConnettore.Status = ServiceProcess.ServiceControllerStatus.Running Then
                                    StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING
                                Else
                                    StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_PAUSED
                                End If
                            Else
                                StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_WARNING
                            End If
                        Else
                            StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_STOPPED
                        End If
                    Else
                        ' Reached when a name was blank or the status read threw.
                        StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_ERROR
                    End If

            End Select
        Else
            ' Covers the database-side failures: a failed open, a failed query or no matching row.
            StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_ERROR
        End If

        Return StatoConnettore
    End Function

    ''' <summary>
    ''' Aggiorna l'immagine del nodo del connettore e ne ricostruisce i nodi figli.
    ''' </summary>
    Private Sub ConnettoreLanleRixConAggiorna250(ByVal NodoSelezionato As TreeNode)

        ' Connector fields are copied from the node's Tag before the children are removed, because
        ' the new child Tags are filled from these locals. Tag is accessed late-bound, so a Tag
        ' lacking any of these members throws at run time.
        Dim TipoConnettoreAggiornamento As Byte
        Dim NomeServerConnettore As String
        Dim NomeServizioNT As String
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim NodoNuovo As TreeNode
        Dim NodoPrecedente As TreeNode
        Dim Index As Integer
        Dim Ultimo As Integer

        'Cambia Icona Puntatore 
        RaiseEvent MostraCursoreClessidra()
        ' DoEvents lets the form process pending messages so the hourglass raised just above is
        ' drawn before the slower work that follows.
        Application.DoEvents()

        'Manipolo le informazioni del Connettore
        TipoConnettoreAggiornamento = NodoSelezionato.Tag.TipoConnettoreAggiornamento
        NomeServerConnettore = NodoSelezionato.Tag.NomeServerConnettore
        NomeServizioNT = NodoSelezionato.Tag.NomeServizioNT

        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoSelezionato.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoSelezionato.Tag.VersioneDataBase


        'Recupera Immagine del Connettore in base al Connettore
        NodoSelezionato.ImageIndex = Me.RecuperaImmagineConnettore250(NomeServer, NomeDataBase, NomeServerConnettore, NomeServizioNT)

        ' The selected image is kept equal to the normal one, so the connector icon does not
        ' change when the node is selected.
        NodoSelezionato.SelectedImageIndex = NodoSelezionato.ImageIndex

        ' Repainting is suspended while the children are removed and rebuilt; the matching
        ' EndUpdate near the end of the method restores it.
        Me.Albero.BeginUpdate()

        'Cancella Nodi Figli
        If Not NodoSelezionato.FirstNode Is Nothing Then
            ' The next sibling is captured before each Remove, since a removed node is detached
            ' from its siblings.
            NodoPrecedente = NodoSelezionato.FirstNode
            Index = NodoSelezionato.FirstNode.Index
            Ultimo = NodoSelezionato.LastNode.Index
            ' Index only counts iterations. With three children it runs 0, 1, 2 and removes the
            ' former first, second and third nodes, even though after every removal the remaining
            ' nodes shift down to start at index 0.
            While Index <= Ultimo

                NodoNuovo = NodoPrecedente

                If Index <> Ultimo Then
                    ' On the last child the pointer is not advanced, and the loop ends after that
                    ' removal when Index passes Ultimo.
                    NodoPrecedente = NodoPrecedente.NextNode
                End If
                NodoNuovo.Remove()
                Index = Index + 1
            End While

        End If

        'Ricostruisci il Nodo, a seconda del tipo di connettore.

        ' tolto PUO_ESSERE_CONDIVISO = non fatto per BAR come richiesto
        If NodoSelezionato.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CONNETTORE_LANLERIX_AVVIATO) Then

            ' Reached only when the icon chosen above is the started-connector image; any other
            ' icon leaves the connector node with no children.
            NodoNuovo = NodoSelezionato.Nodes.Add(My.Resources.Condivisioni_dati)
            ' The Tag must hold a fresh TipoNodo before its fields are set below, because those
            ' assignments are late-bound on whatever object Tag holds.
            NodoNuovo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Condivisione_Dati)

            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            'Registra Informazioni utili agli Aggiornamenti della Procedura.
            NodoNuovo.Tag.TipoConnettoreAggiornamento = Struttura.TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
            ' Each child receives the same connector fields that were read from the parent at the
            ' start.
            NodoNuovo.Tag.NomeServerConnettore = NomeServerConnettore

            NodoNuovo.Tag.NomeServizioNT = NomeServizioNT

            NodoNuovo.Tag.NomeServer = NomeServer
            NodoNuovo.Tag.NomeDataBase = NomeDataBase
            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoNuovo.Tag.VersioneDataBase = VersioneDataBase

            ' The data-share loader is called only after the Tag is filled, so it receives a node
            ' already carrying server, database and connector data.
            ConnettoreLanleRixConCaricaDataShares(NodoNuovo)

            NodoNuovo = NodoSelezionato.Nodes.Add(My.Resources.Condivisioni_script)
            NodoNuovo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Condivisione_Script)

            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            'Registra Informazioni utili agli Aggiornamenti della Procedura.
            NodoNuovo.Tag.TipoConnettoreAggiornamento = Struttura.TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
            NodoNuovo.Tag.NomeServerConnettore = NomeServerConnettore

            NodoNuovo.Tag.NomeServizioNT = NomeServizioNT

            NodoNuovo.Tag.NomeServer = NomeServer
            NodoNuovo.Tag.NomeDataBase = NomeDataBase
            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoNuovo.Tag.VersioneDataBase = VersioneDataBase

            ConnettoreLanleRixConCaricaScriptShares(NodoNuovo)

            ' The log node gets no loader call; it is only created with its Tag filled and uses
            ' the log image for both normal and selected states.
            NodoNuovo = NodoSelezionato.Nodes.Add(My.Resources.Log_aggiornamento)
            NodoNuovo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Aggiornamento_Log)

            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)

            'Registra Informazioni utili agli Aggiornamenti della Procedura.
            NodoNuovo.Tag.TipoConnettoreAggiornamento = Struttura.TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
            NodoNuovo.Tag.NomeServerConnettore = NomeServerConnettore

            NodoNuovo.Tag.NomeServizioNT = NomeServizioNT

            NodoNuovo.Tag.NomeServer = NomeServer
            NodoNuovo.Tag.NomeDataBase = NomeDataBase
            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoNuovo.Tag.VersioneDataBase = VersioneDataBase
        End If

        ' Ends the update begun before the children were cleared, so the tree repaints once with
        ' the rebuilt children.
        Me.Albero.EndUpdate()

        'Ripristina Puntatore
        RaiseEvent MostraCursoreDefault()


    End Sub

    ''' <summary>
    ''' Da la lettura del connettore per la 3.5
    ''' </summary>
    Private Sub ConnettoreLanleRixConAggiorna350(ByVal NodoSelezionato As TreeNode)

        ' Follows the 250 routine but also reads the connector GUID, and it decides on children
        ' from a ConnectorStatus rather than from the icon. StatoConnettore starts at the enum's
        ' default and is passed to RecuperaImmagineConnettore350; whatever value it holds after
        ' that call is stored on the node and copied to the children.
        Dim TipoConnettoreAggiornamento As Byte
        Dim GUIDConnettore As Guid
        Dim NomeServerConnettore As String
        Dim NomeServizioNT As String
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim NodoNuovo As TreeNode
        Dim NodoPrecedente As TreeNode
        Dim Index As Integer
        Dim Ultimo As Integer

        Dim StatoConnettore As LanleRix.StoredProcedures.ConnectorStatus

        'Cambia Icona Puntatore 
        RaiseEvent MostraCursoreClessidra()
        Application.DoEvents()

        'Manipolo le informazioni del Connettore
        TipoConnettoreAggiornamento = NodoSelezionato.Tag.TipoConnettoreAggiornamento
        ' CType turns the late-bound Tag value into a Guid, so a GUIDConnettore value that cannot
        ' convert throws here.
        GUIDConnettore = CType(NodoSelezionato.Tag.GUIDConnettore, Guid)
        NomeServerConnettore = NodoSelezionato.Tag.NomeServerConnettore
        NomeServizioNT = NodoSelezionato.Tag.NomeServizioNT

        NomeServer = NodoSelezionato.Tag.NomeServer
        NomeDataBase = NodoSelezionato.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoSelezionato.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoSelezionato.Tag.VersioneDataBase


        'Recupera Immagine del Connettore in base al Connettore
        NodoSelezionato.ImageIndex = Me.RecuperaImmagineConnettore350(NomeServer, NomeDataBase, GUIDConnettore, NomeServerConnettore, StatoConnettore)

        ' The node's icon and Tag.StatoConnettore are both taken from the one
        ' RecuperaImmagineConnettore350 call.
        NodoSelezionato.SelectedImageIndex = NodoSelezionato.ImageIndex

        'Aggiornamento dell'Oggetto Caricato dalla Procedura
        NodoSelezionato.Tag.StatoConnettore = StatoConnettore

        ' Repainting is suspended while the children are removed and rebuilt; the matching
        ' EndUpdate near the end of the method restores it.
        Me.Albero.BeginUpdate()

        'Cancella Nodi Figli
        If Not NodoSelezionato.FirstNode Is Nothing Then
            ' Same removal walk as in the 250 routine: the next sibling is taken before each
            ' Remove, and Index only counts iterations up to the original last index.
            NodoPrecedente = NodoSelezionato.FirstNode
            Index = NodoSelezionato.FirstNode.Index
            Ultimo = NodoSelezionato.LastNode.Index
            While Index <= Ultimo

                NodoNuovo = NodoPrecedente

                If Index <> Ultimo Then
                    NodoPrecedente = NodoPrecedente.NextNode
                End If
                NodoNuovo.Remove()
                Index = Index + 1
            End While

        End If

        'Ricostruisci il Nodo, a seconda del tipo di connettore.

        ' tolto PUO_ESSERE_CONDIVISO = non fatto per BAR come richiesto
        If NodoSelezionato.Tag.StatoConnettore = LanleRix.StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING Then

            ' Only RUNNING produces children; PAUSED, STOPPED, WARNING and ERROR all leave the
            ' connector node empty.
            NodoNuovo = NodoSelezionato.Nodes.Add(My.Resources.Condivisioni_dati)
            NodoNuovo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Condivisione_Dati)

            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            'Registra Informazioni utili agli Aggiornamenti della Procedura.
            NodoNuovo.Tag.TipoConnettoreAggiornamento = Struttura.TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
            ' Besides the fields the 250 routine copies, each child here also receives the GUID
            ' and the status just computed.
            NodoNuovo.Tag.GUIDConnettore = GUIDConnettore
            NodoNuovo.Tag.NomeServerConnettore = NomeServerConnettore

            NodoNuovo.Tag.StatoConnettore = StatoConnettore
            NodoNuovo.Tag.NomeServizioNT = NomeServizioNT

            NodoNuovo.Tag.NomeServer = NomeServer
            NodoNuovo.Tag.NomeDataBase = NomeDataBase
            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoNuovo.Tag.VersioneDataBase = VersioneDataBase

            ' Called after the Tag is filled, so the loader receives a node already carrying the
            ' GUID, status, server and database.
            ConnettoreLanleRixConCaricaDataShares(NodoNuovo)

            NodoNuovo = NodoSelezionato.Nodes.Add(My.Resources.Condivisioni_script)
            NodoNuovo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Condivisione_Script)

            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

            'Registra Informazioni utili agli Aggiornamenti della Procedura.
            NodoNuovo.Tag.TipoConnettoreAggiornamento = Struttura.TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
            NodoNuovo.Tag.GUIDConnettore = GUIDConnettore
            NodoNuovo.Tag.NomeServerConnettore = NomeServerConnettore

            NodoNuovo.Tag.StatoConnettore = StatoConnettore
            NodoNuovo.Tag.NomeServizioNT = NomeServizioNT

            NodoNuovo.Tag.NomeServer = NomeServer
            NodoNuovo.Tag.NomeDataBase = NomeDataBase
            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoNuovo.Tag.VersioneDataBase = VersioneDataBase


            ConnettoreLanleRixConCaricaScriptShares(NodoNuovo)

            ' As in the 250 routine, the log node is only created and tagged, with no loader call.
            NodoNuovo = NodoSelezionato.Nodes.Add(My.Resources.Log_aggiornamento)
            NodoNuovo.Tag = New LanleRix.Forms.TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Aggiornamento_Log)

            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)
            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_LOG)


            'Registra Informazioni utili agli Aggiornamenti della Procedura.
            NodoNuovo.Tag.TipoConnettoreAggiornamento = Struttura.TipoConnettoreAggiornamento.CONNETTORE_LANLERIX
            NodoNuovo.Tag.GUIDConnettore = GUIDConnettore
            NodoNuovo.Tag.NomeServerConnettore = NomeServerConnettore

            NodoNuovo.Tag.StatoConnettore = StatoConnettore
            NodoNuovo.Tag.NomeServizioNT = NomeServizioNT

            NodoNuovo.Tag.NomeServer = NomeServer
            NodoNuovo.Tag.NomeDataBase = NomeDataBase
            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
            NodoNuovo.Tag.VersioneDataBase = VersioneDataBase

        End If

        ' Repaints the tree once with the rebuilt children before the default cursor is restored.
        Me.Albero.EndUpdate()

        'Ripristina Puntatore
        RaiseEvent MostraCursoreDefault()


    End Sub
#End Region 'Funzioni Aggiornamento Connettore

#Region "Funzioni"

#End Region 'Funzioni

End Class

' Fills a tree node's children with room rows read from the Rooms table, for the control's tree
' (Albero). CaricaRooms first drops the item and access-denied children, then opens a connection
' built from the server and database names on the parent node's Tag. If a progress bar is present,
' it counts the matching rows to size the bar. It then reads the rooms ordered by description,
' reusing a child whose SIDRoom matches and adding new room nodes otherwise. Each room is handed
' to a postazioni loader picked by the parent's database version. The Finally block always undoes
' the BeginUpdate, the progress bar and the hourglass cursor.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

Imports LanleRix.Forms.ImportazioneMassiva

Imports LanleRix.Dispositivi.EsportazioniDocumenti
Imports LanleRix.Dispositivi.ComandiHardware

Imports LanleRix.Report

Imports LanleRix.Impostazioni.Parametri

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazione Eventi"
#End Region

#Region " CARICA ROOM "
    ''' <summary>
    ''' NodoPadre.Tag is late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione through SIDPiano; new room
    ''' nodes copy these values. NodoEspandi may be Nothing; when set, its Tag.SIDRoom marks the one
    ''' room to select, load fully and expand.
    ''' </summary>
    Private Sub CaricaRooms(ByRef NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)

        ' Scratch reference reused for removed children, access-denied placeholders, matched rooms
        ' and added rooms. After the matching step it always points at the room node for the
        ' current row.
        Dim NodoAppoggio As New TreeNode
        Dim NodoSelezionato As Boolean

        Dim NodoCorrente As TreeNode

        ' i drives both the cleanup loop and the per-row scan of children; j counts rows for the
        ' progress bar.
        Dim i As Long
        Dim j As Long
        Dim UltimoIndice As Long

        Dim NomeServer As String
        Dim NomeDataBase As String

        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        ' gestione per non far impallare tutto
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' inizializzo la property
        NodoPadre.Tag.NodoAperto = True

        ' lancio l'evento di mostra cursore clessidra
        RaiseEvent MostraCursoreClessidra()

        ' Suspends redrawing while many nodes are added; the matching EndUpdate is in the Finally
        ' block.
        Me.Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        If IsNothing(NodoPadre.FirstNode) = False Then
            ' The last index is captured before any removal. The loop then runs a fixed number of
            ' times even though removing nodes shifts the indexes of the nodes left.
            NodoCorrente = NodoPadre.FirstNode
            UltimoIndice = NodoPadre.LastNode.Index
            For i = NodoPadre.FirstNode.Index To UltimoIndice
                NodoAppoggio = NodoCorrente
                ' NextNode is read before NodoAppoggio may be removed, because a removed node no
                ' longer links to its siblings. On the last pass there is no next node, so
                ' NodoCorrente is left where it is.
                If i <> UltimoIndice Then NodoCorrente = NodoCorrente.NextNode
                ' Only NODO_ITEM and access-denied children (this loader's and CaricaRoomsPrimoValore's)
                ' are dropped. Room nodes from an earlier load stay, with their own children, and are
                ' matched by SIDRoom below.
                If NodoAppoggio.Tag.TipoNodo = TipoNodoAlberoStruttura.NODO_ITEM OrElse NodoAppoggio.Tag.TipoNodo = TipoNodoAlberoStruttura.NODO_ACCESSONEGATO OrElse NodoAppoggio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoAppoggio.Remove()
                End If
            Next 'i
        End If

        Dim SQLConnection As SqlConnection
        Dim SQLCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        ' A Boolean set to Nothing starts as False, so both flags begin cleared.
        Dim ErroreLocale As Boolean = Nothing
        Dim AccessoNegato As Boolean = Nothing
        Dim MessaggioErrore As String = Nothing
        Dim StringaLetta As String
        Dim LetturaProgressBar As Boolean
        Dim NumeroRecord As Long

        ' The connection string comes from SP, which was built with ConnectionTimeOut_internal,
        ' using the names copied from the parent's Tag.
        SQLConnection = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try

        Try
            ' An open failure only sets ErroreLocale. Both queries are then skipped and the
            ' message box below reports MessaggioErrore.
            SQLConnection.Open()
        Catch Errore As Exception
            ErroreLocale = True
            MessaggioErrore = Errore.Message
        End Try

        If ErroreLocale = False Then

            ' verifico la progressBar
            If IsNothing(Me.ProgressBarCaricamentoDati_internal) = False Then
                LetturaProgressBar = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                ' Uses the same five filters as the list query, so Maximum equals the number of
                ' rows the list query should return.
                StringaLetta = "Select Count(*) as NumeroRecord"
                StringaLetta = StringaLetta + " from Rooms"
                StringaLetta = StringaLetta + " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaLetta = StringaLetta + "   and SIDArea = @SIDArea"
                StringaLetta = StringaLetta + "   and SIDSito = @SIDSito"
                StringaLetta = StringaLetta + "   and SIDBuilding = @SIDBuilding"
                StringaLetta = StringaLetta + "   and SIDPiano = @SIDPiano"
                SQLCommand = New SqlCommand(StringaLetta, SQLConnection)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)
                ' Any failure of the count query is treated as access denied: a red placeholder is
                ' added and the list query is not run.
                Try
                    SqlDataReader = SQLCommand.ExecuteReader()
                Catch Errore As Exception
                    AccessoNegato = True
                    MessaggioErrore = Errore.Message
                End Try

                If AccessoNegato = False Then
                    ' inizializzo la progress bar in base ai record da leggere
                    With SqlDataReader
                        ' Count(*) returns one row, read as an Int32. For example, 12 matching
                        ' rooms give Maximum = 12.
                        If .HasRows = True Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                    End With
                    SqlDataReader.Close()
                    SqlDataReader = Nothing
                Else
                    ' The placeholder gets type NODO_ACCESSONEGATO, so the cleanup loop removes it
                    ' on the next load of this parent.
                    NodoAppoggio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAppoggio.ForeColor = Color.Red
                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ACCESSONEGATO)
                    NodoAppoggio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
                    NodoAppoggio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If
            Else
                LetturaProgressBar = False
                ' With no progress bar, AccessoNegato is explicitly False, so the list query below
                ' still runs.
                AccessoNegato = False
            End If

            If AccessoNegato = False Then
                ' gestisco la progressBar
                If LetturaProgressBar = True Then
                    ' azzero la barra
                    j = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = j
                End If

                ' Ordering by DescrizioneRoom sets the order in which new nodes are appended.
                ' Reused nodes keep their current position.
                StringaLetta = "Select SIDRoom, DescrizioneRoom"
                StringaLetta = StringaLetta + " from Rooms"
                StringaLetta = StringaLetta + " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaLetta = StringaLetta + "   and SIDArea = @SIDArea"
                StringaLetta = StringaLetta + "   and SIDSito = @SIDSito"
                StringaLetta = StringaLetta + "   and SIDBuilding = @SIDBuilding"
                StringaLetta = StringaLetta + "   and SIDPiano = @SIDPiano"
                StringaLetta = StringaLetta + " order by DescrizioneRoom"
                SQLCommand = New SqlCommand(StringaLetta, SQLConnection)
                SQLCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
                SQLCommand.Parameters.AddWithValue("@SIDPiano", NodoPadre.Tag.SIDPiano.ToString)

                Try
                    SqlDataReader = SQLCommand.ExecuteReader()
                Catch Errore As Exception
                    AccessoNegato = True
                    MessaggioErrore = Errore.Message
                End Try

                If AccessoNegato = False Then
                    With SqlDataReader
                        If .HasRows = True Then
                            ' Each row is one room. Its node is found or created, and then its
                            ' postazioni children are loaded before the next row is read.
                            Do While .Read()
                                If LetturaProgressBar = True Then
                                    ' incremento la barra
                                    j = j + 1
                                    ' Guards against more rows than were counted. If Maximum is 12
                                    ' and a 13th row arrives, Value stays at 12 instead of going
                                    ' out of range.
                                    If j <= Me.ProgressBarCaricamentoDati_internal.Maximum Then Me.ProgressBarCaricamentoDati_internal.Value = j
                                End If
                                ' inizializzo le variabili
                                Dim SIDRoom As Guid = .GetGuid(0)
                                Dim DescrizioneRoom As String = Trim(.GetString(1))
                                ' se non ho dei nodi figli
                                NodoCorrente = NodoPadre.FirstNode
                                NodoSelezionato = False
                                ' With no children, no match is possible, so the room node is
                                ' added directly.
                                If IsNothing(NodoPadre.FirstNode) Then
                                    NodoAppoggio = NodoPadre.Nodes.Add(DescrizioneRoom)
                                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ROOM)
                                    NodoAppoggio.Tag.NomeServer = NomeServer
                                    NodoAppoggio.Tag.NomeDataBase = NomeDataBase
                                    NodoAppoggio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoAppoggio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoAppoggio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoAppoggio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                    NodoAppoggio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                    NodoAppoggio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                    NodoAppoggio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                    NodoAppoggio.Tag.SIDRoom = SIDRoom
                                    NodoAppoggio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM)
                                    NodoAppoggio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM)
                                Else
                                    ' Every child is compared, with no early exit, so if two
                                    ' children share a SIDRoom, the last one becomes NodoAppoggio.
                                    For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' controllo se il nodo e' gia' presente
                                        If NodoCorrente.Tag.SIDRoom.ToString = SIDRoom.ToString Then
                                            NodoSelezionato = True
                                            NodoAppoggio = NodoCorrente
                                            NodoAppoggio.Text = DescrizioneRoom
                                        End If
                                        ' incremento i nodi per il check su eventuali nodi gia' inseriti
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next 'i
                                    ' Not found among the existing children: a new node is added
                                    ' with the same Tag setup as the empty-parent case.
                                    If NodoSelezionato = False Then
                                        ' eseguo i codici inseriti in precedenza
                                        NodoAppoggio = NodoPadre.Nodes.Add(DescrizioneRoom)
                                        NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ROOM)
                                        NodoAppoggio.Tag.NomeServer = NomeServer
                                        NodoAppoggio.Tag.NomeDataBase = NomeDataBase
                                        NodoAppoggio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoAppoggio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoAppoggio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoAppoggio.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                        NodoAppoggio.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                        NodoAppoggio.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                        NodoAppoggio.Tag.SIDPiano = NodoPadre.Tag.SIDPiano
                                        NodoAppoggio.Tag.SIDRoom = SIDRoom
                                        NodoAppoggio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM)
                                        NodoAppoggio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM)
                                    End If
                                End If
                                ' se devo espandere un ramo all'interno dell'albero
                                If IsNothing(NodoEspandi) = False Then
                                    ' Only the room whose SIDRoom equals the Guid in
                                    ' NodoEspandi.Tag is selected and loaded through the full
                                    ' loader.
                                    If SIDRoom = CType(NodoEspandi.Tag.SIDRoom, Guid) Then
                                        ' selezioni il nodo
                                        NodoAppoggio.TreeView.SelectedNode = NodoAppoggio
                                        ' espando il ramo
                                        Select Case VersioneDataBase
                                            Case Is < New Version(3, 0, 0)
                                                Me.CaricaPostazioni250(NodoAppoggio, NodoEspandi)
                                            Case Is = New Version(3, 0, 0)
                                                Me.CaricaPostazioni300(NodoAppoggio, NodoEspandi)
                                            Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                                Me.CaricaPostazioni301(NodoAppoggio, NodoEspandi)
                                            Case Else
                                                Me.CaricaPostazioni350(NodoAppoggio, NodoEspandi)
                                        End Select
                                        ' imposto il nodo esteso
                                        NodoAppoggio.Expand()
                                    Else
                                        ' Rooms other than the target get the PrimoValore loader
                                        ' instead of the full one, using the same version ranges.
                                        Select Case VersioneDataBase
                                            Case Is < New Version(3, 0, 0)
                                                Me.CaricaPostazioni250PrimoValore(NodoAppoggio)
                                            Case Is = New Version(3, 0, 0)
                                                Me.CaricaPostazioni300PrimoValore(NodoAppoggio)
                                            Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                                Me.CaricaPostazioni301PrimoValore(NodoAppoggio)
                                            Case Else
                                                Me.CaricaPostazioni350PrimoValore(NodoAppoggio)
                                        End Select
                                    End If
                                Else
                                    ' With no branch to expand, every room gets the PrimoValore
                                    ' loader, chosen by the same version ranges as above.
                                    Select Case VersioneDataBase
                                        Case Is < New Version(3, 0, 0)
                                            Me.CaricaPostazioni250PrimoValore(NodoAppoggio)
                                        Case Is = New Version(3, 0, 0)
                                            Me.CaricaPostazioni300PrimoValore(NodoAppoggio)
                                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                            Me.CaricaPostazioni301PrimoValore(NodoAppoggio)
                                        Case Else
                                            Me.CaricaPostazioni350PrimoValore(NodoAppoggio)
                                    End Select
                                End If
                            Loop
                        End If
                    End With
                    ' Closed here on the normal path; the Finally block covers exits where the
                    ' reader is still open.
                    SqlDataReader.Close()
                    SqlDataReader = Nothing
                Else
                    ' A failure of the list query adds the same removable red placeholder as a
                    ' failure of the count query.
                    NodoAppoggio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoAppoggio.ForeColor = Color.Red
                    NodoAppoggio.Tag = New TipoNodo(TipoNodoAlberoStruttura.NODO_ACCESSONEGATO)
                    NodoAppoggio.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
                    NodoAppoggio.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ROOM_VIETATA)
                End If
            End If

        Else
            ' Shown only when the connection could not be opened; no nodes were added in that
            ' case.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' Runs on every path, including exceptions. It releases the reader and the connection,
        ' hides the bar, ends the tree update and restores the cursor, pairing with the hourglass
        ' event raised at the start.
        If IsNothing(SqlDataReader) = False Then SqlDataReader.Close()
        SQLConnection.Close()

        If LetturaProgressBar = True Then
            ' disbilito la progress bar
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Me.Albero.EndUpdate()

        ' lancio evento mostra cursore default
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub
#End Region

End Class

' Fills a tree node with one child per year of last workstation movement, covering the
' workstations in the exit room of one organisation. It reads the years from the database and
' reuses existing year nodes rather than adding duplicates. Server, database, configuration,
' version and organisation come from the parent node's Tag and are copied onto every year node, so
' each child carries what it needs to query the same source. Before loading, children of type
' Vuoto are detached. An optional first query counts the years to size the shared progress bar,
' and a second query returns the years in ascending order. Each year node then has its
' workstations loaded by CaricaPostazioni350 when its year matches NodoEspandi, or by
' CaricaPostazioni350PrimoValore otherwise, and the Finally block undoes BeginUpdate and the
' hourglass cursor.
Imports System.Net.Mail
Imports LanleRix.Registry.Registro
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.Encoding
Imports System.IO.Stream
Imports System.Drawing
Imports System.Drawing.Image
Imports System.Windows.Forms
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports BrariDex.MetodiRemoti
Imports LanleRixCon.MetodiRemoti
Imports DormeNix.RemoteMethods

Partial Public Class Asset
    Inherits UserControl

#Region "Variabili Private"

    '**************************************************************************
    ' VARIABILI PRIVATE
    '**************************************************************************

    ' Property ProgressBarCaricamentoDati

    ' Property ConnectionTimeOut E' VARIABILE TRAMITE REGISTRY POSTO A LIVELLO UTENTE

    ' Istanza della classe Icone

    ' Albero di navigazione

#End Region

#Region "Gestori Eventi"

    '**************************************************************************
    ' GESTORI EVENTI
    '**************************************************************************

#End Region

#Region "Procedure e Funzioni"

    '**************************************************************************
    ' PROCEDURE E FUNZIONI
    '**************************************************************************

    ''' <summary>
    ''' La procedura carica nel nodo padre passato come parametro gli anni di scaricamento
    ''' delle postazioni presenti nella Room Uscita.
    ''' </summary>
    ''' <param name="NodoPadre">Nodo Anni di Scaricamento al di sotto del quale è necessario aggiungere gli Anni dell'Area Room Uscita.</param>
    ''' <param name="NodoEspandi">Nodo eventualmente da selezionare ed espandere.</param>
    Private Sub CaricaAnniRoomUscita(ByVal NodoPadre As TreeNode, ByVal NodoEspandi As TreeNode)

        ' ********************************************************************************
        ' Istanze e Dichiarazione Variabili
        ' ********************************************************************************
        Dim NodoCorrente As TreeNode
        Dim NodoTemp As TreeNode

        ' Errore is set only when the connection cannot be opened; in that case both queries are
        ' skipped and the message is shown in a MsgBox instead of a placeholder node.
        Dim Errore As Boolean
        ' NodoVuoto becomes True when either reader cannot be opened; that failure is treated as
        ' access denied and produces the red ACCESSO_NEGATO placeholder node instead of an
        ' exception.
        Dim NodoVuoto As Boolean
        ' Reset to False for every year read, so a match found for one year never carries over to
        ' the next.
        Dim NodoTrovato As Boolean
        Dim MessaggioErrore As String = ""
        Dim StringaComando As String
        ' Starts as Nothing because it is assigned only inside a Try, and the With blocks that use
        ' it run only when that assignment succeeded.
        Dim LettoreDati As SqlDataReader = Nothing
        Dim ComandoDB As SqlCommand

        ' The SP instance builds the connection string from server and database name, and it
        ' receives the user-level connection timeout held by the control.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' IndiceContatore is reused as the index of the removal loop and as the progress counter,
        ' so a change to one use must allow for the other.
        Dim IndiceContatore As Long
        ' Counts the rows of the count query, one row per distinct year, and becomes the progress
        ' bar Maximum; it stays 0 when there are no rows.
        Dim IndiceContatoreMassimo As Long
        ' Taken before any removal, so the loop bound does not follow the child list as nodes are
        ' detached.
        Dim IndiceUltimoNodo As Long

        Dim ConnessioneDB As SqlConnection


        Dim AnnoScaricamento As Integer

        ' Decided once, before any query; the Finally block reads it so that it hides only a
        ' progress bar this method made visible.
        Dim ProgressBarAbilitata As Boolean

        ' ********************************************************************************
        ' Istanze e Dichiarazioni Property
        ' ********************************************************************************
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim SIDOrganizzazione As Guid


        ' ********************************************************************************
        ' INIZIO ROUTINE
        ' ********************************************************************************

        ' ********************************************************************************
        ' Viene indicato che il Nodo Padre è stata aperto.
        ' ********************************************************************************
        NodoPadre.Tag.NodoAperto = True

        ' ********************************************************************************
        ' Viene modificato l'aspetto del cursore del mouse.
        ' ********************************************************************************
        RaiseEvent MostraCursoreClessidra()

        ' ********************************************************************************
        ' Viene aggiornato l'albero di navigazione.
        ' ********************************************************************************
        Me.Albero.BeginUpdate()

        ' Everything after BeginUpdate and the hourglass event sits inside this Try. The Finally
        ' then always closes the connection, hides the bar, calls EndUpdate and restores the
        ' cursor, even when a call below throws.
        Try

        ' ********************************************************************************
        ' Le informazioni vengono ereditate dal nodo padre.
        ' ********************************************************************************
        NomeServer = NodoPadre.Tag.NomeServer
        ' Read together with NomeServer from the parent Tag; these are the values later copied
        ' onto each year node, so the parent must already carry them.
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione

        ' ********************************************************************************
        ' Se il nodo ha dei figli vuoti li scollego prima di ricaricarli.
        ' ********************************************************************************
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Placeholder children left by an earlier failed load (type Vuoto) are detached here,
            ' so that a retry does not leave an ACCESSO_NEGATO node next to real years.
            NodoTemp = NodoPadre.FirstNode
            IndiceUltimoNodo = NodoPadre.LastNode.Index
            ' The loop runs once per child present at the start, walking by sibling references
            ' rather than by index, because Remove shifts the indexes of the nodes after the one
            ' removed.
            For IndiceContatore = NodoPadre.FirstNode.Index To IndiceUltimoNodo
                NodoCorrente = NodoTemp
                If IndiceContatore <> IndiceUltimoNodo Then
                    ' The next sibling is taken before the current node may be removed, so the
                    ' walk continues from a node that is still attached; on the last child there
                    ' is no sibling to take.
                    NodoTemp = NodoTemp.NextNode
                End If
                If NodoCorrente.Tag.TipoNodo = LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto Then
                    ' Only Vuoto nodes are removed; year nodes stay and are matched again by year
                    ' further down, which keeps their expanded state and children.
                    NodoCorrente.Remove()
                End If
            Next
        End If

        ' ********************************************************************************
        ' Apertura Connessione DB.
        ' ********************************************************************************
        ConnessioneDB = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' A failed Open is caught and recorded instead of propagating, so the Finally block
            ' and the MsgBox at the end handle it.
            ConnessioneDB.Open()
        Catch Ex As System.Exception
            Errore = True
            MessaggioErrore = Ex.Message
        End Try

        ' ********************************************************************************
        ' Eseguo il ciclo che carica gli anni nel nodo padre.
        ' ********************************************************************************
        If Errore <> True Then

            ' ********************************************************************************
            ' Faccio un controllo per capire se ci sono Nodi su cui applicare la Progress Bar
            ' ********************************************************************************
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                ' The bar is shown only when the control has one; without it the count query is
                ' never run.
                ProgressBarAbilitata = True
                Me.ProgressBarCaricamentoDati_internal.Visible = True
                ' ********************************************************************************
                ' Conto il numero di record da caricare.
                ' ********************************************************************************
                StringaComando = "select count(distinct year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))) as NumeroRecord"
                ' The query groups by year and returns one row per distinct year, each holding a
                ' count of 1. The number of rows read, not the value, gives the total: last moves
                ' in 2019, 2019 and 2021 give two rows, so Maximum becomes 2.
                StringaComando = StringaComando & " from Postazioni"
                StringaComando = StringaComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                ' Only workstations of the exit room of this organisation are counted, and the two
                ' workstation GUIDs below are left out. These filters must match the loading query
                ' so that Maximum equals the number of years read there.
                StringaComando = StringaComando & "   and SIDRoom = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                StringaComando = StringaComando & "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                StringaComando = StringaComando & "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                StringaComando = StringaComando & " group by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                StringaComando = StringaComando & " order by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                ComandoDB = New SQLCommand(StringaComando, ConnessioneDB)

                Try
                    ' A failure here sets NodoVuoto, which also stops the loading query from
                    ' running, so a single placeholder node is added.
                    LettoreDati = ComandoDB.ExecuteReader
                Catch Ex As System.Exception
                    NodoVuoto = True
                    MessaggioErrore = Ex.Message
                End Try
                If NodoVuoto <> True Then
                    With LettoreDati
                        If .HasRows Then
                            Do While .Read
                                ' One increment per returned row, that is per distinct year.
                                IndiceContatoreMassimo = IndiceContatoreMassimo + 1
                            Loop
                            Me.ProgressBarCaricamentoDati_internal.Maximum = IndiceContatoreMassimo
                        Else
                            ' With no rows the bar has nothing to fill; the loading loop below
                            ' then reads no rows either.
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader is closed before the next command runs on the same
                        ' connection, since a SqlConnection without multiple active result sets
                        ' allows only one open reader at a time.
                        .Close()
                    End With
                Else
                    ' ********************************************************************************
                    ' L'utente non ha accesso ai dati, l'albero rimane vuoto.
                    ' ********************************************************************************
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    NodoCorrente.ForeColor = Color.Red
                    ' Tagging the placeholder as Vuoto is what lets the removal loop at the start
                    ' of the next call detach it.
                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
                    NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                End If
            Else
                ' Without a progress bar the count is skipped and loading goes ahead directly.
                ProgressBarAbilitata = False
                NodoVuoto = False
            End If

            ' ********************************************************************************
            ' L'utente ha accesso ai dati ed l'albero va istanziato.
            ' ********************************************************************************
            If NodoVuoto <> True Then

                ' ********************************************************************************
                ' Resetto il Progress Bar Value
                ' ********************************************************************************
                If ProgressBarAbilitata = True Then
                    ' Restarts the counter here because it was last used as the index of the
                    ' removal loop.
                    IndiceContatore = 0
                    Me.ProgressBarCaricamentoDati_internal.Value = IndiceContatore
                End If

                ' ********************************************************************************
                ' Imposto la query.
                ' ********************************************************************************
                StringaComando = "select year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                ' The loading query uses the same filters, grouping and ordering as the count
                ' query, so years arrive once each and in ascending order.
                StringaComando = StringaComando & " from Postazioni"
                StringaComando = StringaComando & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaComando = StringaComando & "   and SIDRoom = '" & FunzioniRentador.GUID_ROOM_USCITA.ToString & "'"
                StringaComando = StringaComando & "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_CARICO.ToString & "'"
                StringaComando = StringaComando & "   and SIDPostazione <> '" & FunzioniRentador.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                StringaComando = StringaComando & " group by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                StringaComando = StringaComando & " order by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                ComandoDB = New SQLCommand(StringaComando, ConnessioneDB)

                Try
                    ' As with the count query, a failure here is shown as the access-denied
                    ' placeholder rather than raised.
                    LettoreDati = ComandoDB.ExecuteReader
                Catch Ex As System.Exception
                    NodoVuoto = True
                    MessaggioErrore = Ex.Message
                End Try

                ' ********************************************************************************
                ' Verifico se è stato possibile leggere il DB.
                ' ********************************************************************************
                If NodoVuoto <> True Then
                    With LettoreDati
                        ' ********************************************************************************
                        ' Se esistono dei record nel DB.
                        ' ********************************************************************************
                        If .HasRows Then
                            Do While .Read
                                ' ********************************************************************************
                                ' Aggiorno il Progress Bar Value
                                ' ********************************************************************************
                                If ProgressBarAbilitata = True Then
                                    IndiceContatore = IndiceContatore + 1
                                    ' Value is set only while it stays within Maximum, since
                                    ' ProgressBar raises ArgumentOutOfRangeException for a Value
                                    ' above Maximum, for example if a year appears between the two
                                    ' queries.
                                    If IndiceContatore <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = IndiceContatore
                                    End If
                                End If

                                ' The year is read as a 32-bit integer from the only column; a
                                ' NULL result from the SQL function would make GetInt32 throw, and
                                ' the Finally block still restores the interface.
                                AnnoScaricamento = .GetInt32(0)

                                ' ********************************************************************************
                                ' Verifico che il nodo padre abbia o meno dei figli.
                                ' ********************************************************************************
                                NodoTemp = NodoPadre.FirstNode
                                NodoTrovato = False
                                ' With no children the year node is created straight away, without
                                ' searching.
                                If NodoPadre.FirstNode Is Nothing Then
                                    ' ********************************************************************************
                                    ' Il nodo padre non ha figli e va istanziato (IF).
                                    ' ********************************************************************************
                                    NodoCorrente = NodoPadre.Nodes.Add(AnnoScaricamento)
                                    ' The key joins the organisation GUID, the letters AU and the
                                    ' year, for example the GUID followed by AU2021, so each year
                                    ' node has a distinct name within one organisation.
                                    NodoCorrente.Name = SIDOrganizzazione.ToString & "AU" & AnnoScaricamento

                                    ' The node type marks an exit-room year node. Area, site,
                                    ' building and floor are set to the system GUID and the room
                                    ' to the exit-room GUID, so the node carries a full location
                                    ' path for the workstation loaders.
                                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.RoomUscitaAnniScaricamento)
                                    NodoCorrente.Tag.NomeServer = NomeServer
                                    NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                    NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                    NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoCorrente.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
                                    NodoCorrente.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
                                    NodoCorrente.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
                                    NodoCorrente.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
                                    NodoCorrente.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA
                                    NodoCorrente.Tag.AnnoScaricamento = AnnoScaricamento

                                    ' ********************************************************************************
                                    ' Imposto l'icona del nodo corrente.
                                    ' ********************************************************************************
                                    NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    ' The closed-folder icon is shown normally and the open-folder
                                    ' icon when the node is selected; IndexOfKey gives -1 if the
                                    ' key is absent from the image list.
                                    NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                Else
                                    ' ********************************************************************************
                                    ' Il nodo padre ha dei figli e va solo aggiornato il testo del nodo corrente (ELSE).
                                    ' ********************************************************************************
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoTemp.Tag.AnnoScaricamento = AnnoScaricamento Then
                                            NodoTrovato = True
                                            NodoCorrente = NodoTemp
                                            NodoCorrente.Text = AnnoScaricamento
                                        End If
                                        ' After the last child this becomes Nothing; the loop
                                        ' bound, fixed from the current last index, stops it
                                        ' before that value is used.
                                        NodoTemp = NodoTemp.NextNode
                                    Next

                                    ' ********************************************************************************
                                    ' Se non ho trovato il Nodo da aggiornare ne creo uno nuovo.
                                    ' ********************************************************************************
                                    If NodoTrovato <> True Then
                                        ' Builds a node exactly as in the no-children branch; a
                                        ' change to the Tag fields or icons must be made in both
                                        ' places.
                                        NodoCorrente = NodoPadre.Nodes.Add(AnnoScaricamento)
                                        NodoCorrente.Name = SIDOrganizzazione.ToString & "AU" & AnnoScaricamento

                                        NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.RoomUscitaAnniScaricamento)
                                        NodoCorrente.Tag.NomeServer = NomeServer
                                        NodoCorrente.Tag.NomeDataBase = NomeDataBase
                                        NodoCorrente.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoCorrente.Tag.VersioneDataBase = VersioneDataBase
                                        NodoCorrente.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoCorrente.Tag.SIDArea = FunzioniRentador.GUID_SISTEMA
                                        NodoCorrente.Tag.SIDSito = FunzioniRentador.GUID_SISTEMA
                                        NodoCorrente.Tag.SIDBuilding = FunzioniRentador.GUID_SISTEMA
                                        NodoCorrente.Tag.SIDPiano = FunzioniRentador.GUID_SISTEMA
                                        NodoCorrente.Tag.SIDRoom = FunzioniRentador.GUID_ROOM_USCITA
                                        NodoCorrente.Tag.AnnoScaricamento = AnnoScaricamento

                                        ' ********************************************************************************
                                        ' Imposto l'icona del nodo corrente.
                                        ' ********************************************************************************
                                        NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                                    End If
                                End If

                                ' ********************************************************************************
                                ' Se è stato indicato un nodo da espandere.
                                ' ********************************************************************************
                                If Not NodoEspandi Is Nothing Then
                                    ' Only the year matching NodoEspandi is selected, loaded with
                                    ' NodoEspandi passed down and expanded; every other year is
                                    ' loaded with the single-argument loader, and the same happens
                                    ' for every year when NodoEspandi is Nothing.
                                    If AnnoScaricamento = NodoEspandi.Tag.AnnoScaricamento Then
                                        ' Selection goes through the node's own TreeView, which is
                                        ' the tree under update here.
                                        NodoCorrente.TreeView.SelectedNode = NodoCorrente
                                        Me.CaricaPostazioni350(NodoCorrente, NodoEspandi)
                                        NodoCorrente.Expand()
                                    Else
                                        Me.CaricaPostazioni350PrimoValore(NodoCorrente)
                                    End If
                                Else
                                    Me.CaricaPostazioni350PrimoValore(NodoCorrente)
                                End If
                            Loop
                        End If
                        ' Closed even when no rows were returned, before the connection is closed
                        ' in the Finally block.
                        .Close()
                    End With
                Else
                    ' ********************************************************************************
                    ' L'utente non ha accesso ai dati, l'albero rimane vuoto.
                    ' ********************************************************************************
                    NodoCorrente = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                    ' Same placeholder as after a failed count; its Vuoto tag lets the next reload
                    ' remove it.
                    NodoCorrente.ForeColor = Color.Red
                    NodoCorrente.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.Vuoto)
                    NodoCorrente.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    NodoCorrente.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                End If

            End If
        Else
            ' Reached only when the connection could not be opened; the message joins a localised
            ' prefix with the text of the caught exception.
            MsgBox(My.Resources.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, , My.Resources.Resources.Attenzione)
        End If


        Finally
            ' Runs after both success and failure, so the connection opened at the start of the
            ' Try is not left open.
            If Not ConnessioneDB Is Nothing Then ConnessioneDB.Close()

        If ProgressBarAbilitata = True Then
            ' Hidden only when this call showed it, leaving a bar that is absent untouched.
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' ********************************************************************************
        ' Viene aggiornato l'albero di navigazione.
        ' ********************************************************************************
        Me.Albero.EndUpdate()

        ' ********************************************************************************
        ' Viene ripristinato l'aspetto del cursore del mouse.
        ' ********************************************************************************
        RaiseEvent MostraCursoreDefault()

        End Try

    End Sub

#End Region

End Class

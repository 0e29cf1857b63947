' Shows the history of workstation transfers that involve one room in an MDI child grid. Each
' arrival of a workstation into the room shares a row with that workstation's later departure. A
' caller first runs ShowNoDialogConDati, which stores the server, room, both SQL strings and a
' shared progress bar and reads the record count. The caller then runs
' CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona, which rebuilds the headers and passes each
' record to AggiungiRigaTabellaTrasferimenti through the Da and A fields. Loading pumps the
' message loop, so a busy flag blocks nested loads and a close flag stops them. Context-menu
' handlers filter rows, locate objects in the structure tree and manage column layouts kept in the
' registry.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni

''' <summary>
''' The Overrides members replace hooks of the generic base form. The event-style ones (load,
''' closing, mouse and column events) call the base version first and then add the room-specific
''' behaviour. CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona,
''' AggiungiTestataTabellaTrasferimentiPostazioniPerRoom and CaricaSottomenùLayouts replace the base
''' entirely without calling it.
''' </summary>
Public Class FormElencoTrasferimentiPostazioniPerRoomEreditato
    Inherits LanleRix.FormElencoTrasferimentiPostazioniPerRoomEreditatoGenerico

    ''' <summary>
    ''' InizializzaControllo sets this on its first run and never clears it. Later calls to
    ''' ShowNoDialogConDati therefore keep the configuration, SP and Icone objects created then,
    ''' even when they pass a different server or database.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Created once by InizializzaControllo and kept for the form's lifetime. The load, the count
    ''' and the workstation lookup each create their own local instance instead of using this one.
    ''' </summary>
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
    ''' <summary>
    ''' Read once in InizializzaControllo from the server and database of the first
    ''' ShowNoDialogConDati call. It is handed to the column-management dialog, so it stays Nothing
    ''' until that first call has run.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' The caller's title. At the end of a completed load the record count is appended to it,
    ''' replacing the elapsed-time title shown while loading.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Count query run by ShowNoDialogConDati. Its first column of the first row must be a 32-bit
    ''' integer, as count(*) returns, because it is read with GetInt32.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Data query run by the load. It must return, by position: organization, workstation, date,
    ''' source room, destination room, reason text and operator login. The query built in
    ''' MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto_Click has this shape.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    ''' <summary>
    ''' The structure tree control searched by the three Trova handlers. It is also passed on to the
    ''' single-workstation list opened from the context menu.
    ''' </summary>
    Private PuntatoreAsset_internal As Asset
    ''' <summary>
    ''' SIDOrganizzazione_internal through DataModifica_internal hold the record being processed.
    ''' The load loop overwrites them for each record and AggiungiRigaTabellaTrasferimenti reads
    ''' them instead of taking parameters, so all must be set before that call. After a load they
    ''' keep the last record's values.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' SIDAreaDa_internal through SIDPianoDa_internal hold the source room's position, read from
    ''' the Rooms table for SIDRoomDa_internal. When that room has no Rooms row, all four are
    ''' GUID_NULLO.
    ''' </summary>
    Private SIDAreaDa_internal As Guid
    Private SIDSitoDa_internal As Guid
    Private SIDBuildingDa_internal As Guid
    Private SIDPianoDa_internal As Guid
    Private SIDRoomDa_internal As Guid
    ''' <summary>
    ''' SIDAreaA_internal through SIDPianoA_internal hold the destination room's position, filled
    ''' the same way from SIDRoomA_internal. Each is GUID_NULLO when the Rooms table has no row for
    ''' that room.
    ''' </summary>
    Private SIDAreaA_internal As Guid
    Private SIDSitoA_internal As Guid
    Private SIDBuildingA_internal As Guid
    Private SIDPianoA_internal As Guid
    Private SIDRoomA_internal As Guid
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' The reason text is trimmed of surrounding spaces when read. The same value goes to the entry
    ''' or the exit reason column, depending on the branch AggiungiRigaTabellaTrasferimenti takes.
    ''' </summary>
    Private CausaleTrasferimento_internal As String = ""
    ''' <summary>
    ''' Holds the placeholder text set in the load when the login column cannot be read as a string,
    ''' for example when it is NULL.
    ''' </summary>
    Private LoginOperatoreModifica_internal As String = ""
    ''' <summary>
    ''' A value equal to Nothing is never written to the date columns. CercaPrimaRigaConUscitaLibera
    ''' also copies this value into the tag of any new row it creates.
    ''' </summary>
    Private DataModifica_internal As DateTime
    ''' <summary>
    ''' The room this list is about. AggiungiRigaTabellaTrasferimenti compares each record's
    ''' destination room with it: a match opens a new row, and any other destination closes an open
    ''' row for the same workstation.
    ''' </summary>
    Private SIDRoomCorrente_internal As Guid

    ''' <summary>
    ''' These column objects are replaced on every header rebuild. The location and description
    ''' columns use the image-and-text column type so each cell can show an icon next to its text.
    ''' Reason, login and date columns are plain text columns that only receive a Value.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneAreaIngresso_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSitoIngresso_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuildingIngresso_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePianoIngresso_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoomIngresso_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneAreaUscita_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSitoUscita_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuildingUscita_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePianoUscita_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoomUscita_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaCausaleIngresso_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaCausaleUscita_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreIngresso_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaDataIngresso_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreUscita_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaDataUscita_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ''' <summary>
    ''' The progress bar belongs to the caller, not to this form. It is also handed to child lists
    ''' opened from here, so another load can change its Maximum or Visible state while this one
    ''' runs.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As System.Windows.Forms.ProgressBar
    Private ProgressBarMaximumSalvato_internal As Integer = 0        ' Questa variabile contiene il valore del valore Maximum della Progress-Bar quando il caricamento è terminato, in modo da visualiearlo nel titolo del form

    ''' <summary>
    ''' Set when the form starts closing and never cleared. Every wait and read loop of the load
    ''' tests it, so a close ends the load and later grid writes are skipped.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    ''' <summary>
    ''' Column descriptor for the grid: order, visibility, headers, names, and saving and reading
    ''' layouts. ShowNoDialogConDati creates it from the database version, so the header, row and
    ''' layout methods need that call to have run first.
    ''' </summary>
    Private TabellaTrasferimentiPostazioniPerRoom_internal As TabellaTrasferimentiPostazioniPerRoom

    ''' <summary>
    ''' Only builds the designer controls. No server, query or descriptor exists until
    ''' ShowNoDialogConDati runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The body runs at most once per form instance. It records the query type used later by the
    ''' column-management dialog and reads the application configuration from the given server and
    ''' database with the given timeout.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_TRASFERIMENTI_POSTAZIONE_PER_ROOM
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form for one load and shows it non-modally, without reading any rows. It
    ''' returns True after a successful count. It shows a message and returns False when a load is
    ''' running, the connection fails, or the count query fails. The caller must call
    ''' CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona after a True result. The count becomes
    ''' the progress bar's Maximum and is also kept in ProgressBarMaximumSalvato_internal, because
    ''' the shared bar's Maximum can change before the rows arrive.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal Versione As Version, ByVal ConnTimeOut As Short, ByVal RoomCorrente As Guid, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByRef PuntaAsset As Asset, ByVal Titolo As String) As Boolean
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim ParamSQL As String = ""
        Dim MessaggioErrore As String = ""
        Dim Valore As Long
        Dim LogiXSP As SP
        Dim IndiceAsincrono As IAsyncResult = Nothing

        ' Runs before the busy test, so the configuration exists even when this call is refused.
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' A running load reads the room, the descriptor and the query fields on every record.
        ' Changing them mid-load would mix two requests, so a busy form refuses the call with a
        ' message.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            VersioneDataBase_internal = Versione
            ConnectionTimeOut_internal = ConnTimeOut
            SIDRoomCorrente_internal = RoomCorrente
            PuntatoreAsset_internal = PuntaAsset
            ' A fresh descriptor is built for the given database version on every accepted call.
            ' It replaces the previous one together with any in-memory column changes.
            TabellaTrasferimentiPostazioniPerRoom_internal = New TabellaTrasferimentiPostazioniPerRoom(VersioneDataBase_internal)

            LogiXSP = New SP(ConnectionTimeOut_internal)

            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

            TitoloFinestra_internal = Titolo

            ' Ricava il numero di records coinvolti
            ConnessioneSQL = New SqlClient.SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            ' Prova ad aprire la connessione, e se fallisce mostra un messaggio di errore ed esce dalla routine
            Try
                ' On failure only the flag and message are set; the final If shows them and
                ' returns False without showing the form.
                ConnessioneSQL.Open()
            Catch excNow As Exception
                SwErrore = True
                MessaggioErrore = excNow.Message
            End Try

            If SwErrore = False Then
                ComandoSQL = New SqlClient.SqlCommand(StringaCountSQL_internal, ConnessioneSQL)
                Try
                    ' A failure to start the count query is kept in MessaggioErrore and shown by
                    ' the message box at the end.
                    IndiceAsincrono = ComandoSQL.BeginExecuteReader()
                Catch exc As Exception
                    SwErrore = True
                    MessaggioErrore = exc.Message
                End Try

                If SwErrore = False Then
                    ' The count runs asynchronously while this loop pumps messages, so the window
                    ' keeps repainting. The loop spins on the UI thread until the server answers
                    ' and does not test the close flag.
                    Application.DoEvents()
                    While IndiceAsincrono.IsCompleted = False
                        Application.DoEvents()
                    End While
                    Try
                        ' EndExecuteReader rethrows any server error of the count, such as an
                        ' invalid StringaCount, and it is reported like a connection failure.
                        Lettore = ComandoSQL.EndExecuteReader(IndiceAsincrono)
                    Catch excNow As Exception
                        SwErrore = True
                        MessaggioErrore = excNow.Message
                    End Try

                    If SwErrore = False Then
                        With Lettore
                            ' An empty result sets Maximum to 0. Example: a count of 250 sets both
                            ' Maximum and the saved value to 250, and the load later moves Value
                            ' from 0 up to 250, one record at a time.
                            If .HasRows Then
                                .Read()
                                Valore = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum = Valore
                                ProgressBarMaximumSalvato_internal = Valore
                            Else
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If
                            .Close()
                        End With
                    End If

                End If

                ' Closed only on the branch where Open succeeded.
                ConnessioneSQL.Close()

            End If             ' If SwErrore = False Then

            If SwErrore = False Then
                ' The form appears only after the count succeeded, so a failing call never shows
                ' an empty window.
                Me.Show()
                ShowNoDialogConDati = True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ShowNoDialogConDati = False
            End If

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If
    End Function

    ''' <summary>
    ''' Runs the base load, then marks the form with its MDI child kind, sizes it, attaches the
    ''' context menu and allows users to drag columns. Column moves are saved by
    ''' EseguiGrigliaDatiVBColumnDisplayIndexChanged.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_TRASFERIMENTI_POSTAZIONI_PER_ROOM

        CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripTrasferimentiPostazioniPerRoom

        GrigliaDatiVB.Visible = True
        GrigliaDatiVB.AllowUserToOrderColumns = True

        ' Fondamentale mettere questa istruzione, perchè se arrivano i dati M2000 l'evento associato ha l'handle e non trova più la griglia dati disponibile e va in errore
        GrigliaDatiVB.Rows.Clear()
    End Sub

    ''' <summary>
    ''' Raises the close flag first, so a load still inside DoEvents stops at its next test. It then
    ''' resets and hides the shared progress bar itself, because the load skips hiding the bar once
    ''' the flag is set.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm_internal = True
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the grid from StringaQuerySQL_internal. It clears rows and rebuilds headers, then runs
    ''' the main query asynchronously on one connection while pumping messages. For each record it
    ''' looks up the source and destination rooms' positions on a second connection and calls
    ''' AggiungiRigaTabellaTrasferimenti. Errors end up in message boxes. The busy flag is held from
    ''' the start of the run until the end of every path that began loading.
    ''' </summary>
    Public Overrides Sub CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean, SwErroreLettura As Boolean
        Dim ConnessioneSQLRoom As SqlClient.SqlConnection
        Dim ComandoSQLRoom As SqlClient.SqlCommand
        Dim LettoreRoom As SqlClient.SqlDataReader = Nothing
        Dim SwErroreRoom As Boolean
        Dim MessaggioErrore As String = ""
        Dim MessaggioErroreQuery As String
        Dim ParamSQL As String = ""
        Dim NumeroRecord As Long
        Dim LogiXSP As New SP(ConnectionTimeOut_internal)
        Dim Cronometro As New Stopwatch
        Dim TempoTrascorso As String = ""
        Dim IndiceAsincrono As IAsyncResult

        ' The DoEvents calls below let the user click Aggiorna, apply a layout or manage columns
        ' while this runs. This test turns those into a message instead of a nested load.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            ' A reload always ends unfiltered, so the menu offers Filtra again and hides
            ' RimuoviFiltro.
            MenuStripTrasferimentiPostazioniPerRoomFiltra.Visible = True
            MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Visible = False

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            GrigliaDatiVB.Rows.Clear()
            ' Headers are rebuilt from the descriptor's current visibility and order before any
            ' row is added, so rows always match the latest layout.
            AggiungiTestataTabellaTrasferimentiPostazioniPerRoom()

            ConnessioneSQL = New SqlClient.SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' A second connection is needed because the main reader stays open on the first for
            ' the whole loop. A SqlConnection serves one open reader at a time unless multiple
            ' active result sets are enabled.
            ConnessioneSQLRoom = New SqlClient.SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            Try
                ConnessioneSQL.Open()
            Catch excNow As Exception
                SwErrore = True
                MessaggioErroreQuery = excNow.Message
            End Try

            Try
                ConnessioneSQLRoom.Open()
            Catch excNow As Exception
                ' Only the message is kept here; the main flag is not set. If this open fails, the
                ' first room lookup's BeginExecuteReader throws on the closed connection inside
                ' the row loop's Try. The loop then ends with that exception's message.
                MessaggioErrore = excNow.Message
            End Try

            If SwErrore = False Then
                ComandoSQL = New SqlClient.SqlCommand(StringaQuerySQL_internal, ConnessioneSQL)
                ' A CommandTimeout of 0 removes the time limit. The wait below ends only when the
                ' query completes or the form starts closing.
                ComandoSQL.CommandTimeout = 0
                IndiceAsincrono = ComandoSQL.BeginExecuteReader()
                Application.DoEvents()

                Text = My.Resources.Elenco_di_trasferimenti_di_postazioni_per_room + " - " + My.Resources.Caricamento_in_corso
                Cronometro.Start()
                While IndiceAsincrono.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                    ' The title and message pump run only on iterations where the elapsed
                    ' milliseconds are an exact multiple of 500. Example: at 1500 ms the title
                    ' shows (00:01); between multiples the loop spins without pumping.
                    If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then
                        ' Minutes is only the minutes component, so the display runs from 00:00 to
                        ' 59:59 and wraps after an hour. Prefixing "00" and keeping the last two
                        ' characters pads single digits: 7 seconds becomes "07".
                        TempoTrascorso = Strings.Right("00" & CStr(Cronometro.Elapsed.Minutes), 2)
                        TempoTrascorso = TempoTrascorso + ":" + Strings.Right("00" & CStr(Cronometro.Elapsed.Seconds), 2)
                        Text = My.Resources.Elenco_di_trasferimenti_di_postazioni_per_room + " - " + My.Resources.Caricamento_in_corso + " (" + TempoTrascorso + ")"
                        Application.DoEvents()
                    End If
                End While

                ' After a close request the pending reader is neither ended nor read. Both
                ' connections are still closed below.
                If SwRichiestaChiusuraForm_internal = False Then
                    Try
                        Lettore = ComandoSQL.EndExecuteReader(IndiceAsincrono)
                    Catch excNow As Exception
                        SwErroreLettura = True
                        MessaggioErroreQuery = excNow.Message
                    End Try

                    If SwErroreLettura = False Then
                        With Lettore
                            ' An empty result leaves only the headers in the grid, and the final
                            ' title reports 0.
                            If .HasRows Then
                                NumeroRecord = 0
                                ProgressBarCaricamentoDati_internal.Visible = True
                                ProgressBarCaricamentoDati_internal.Value = NumeroRecord
                                SwErroreRoom = False
                                Try
                                    ' VB's And evaluates all three operands. Read therefore
                                    ' advances the reader before the two flags are tested, even
                                    ' when one of them already stops the loop.
                                    While .Read() And SwErroreRoom = False And SwRichiestaChiusuraForm_internal = False
                                        ' Messages are pumped once every 30 records (at records 0,
                                        ' 30, 60 ...). Long results still repaint and react to a
                                        ' close without the cost of DoEvents on every record.
                                        If NumeroRecord Mod 30 = 0 Then
                                            Application.DoEvents()
                                        End If
                                        If SwRichiestaChiusuraForm_internal = False Then
                                            ' The saved count is restored on every record because
                                            ' the shared bar's Maximum may have been changed by
                                            ' another list while DoEvents ran.
                                            ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                            ProgressBarCaricamentoDati_internal.Visible = True
                                        End If

                                        SIDOrganizzazione_internal = .GetGuid(0)
                                        SIDPostazione_internal = .GetGuid(1)
                                        DataModifica_internal = .GetDateTime(2)
                                        SIDRoomDa_internal = .GetGuid(3)
                                        SIDRoomA_internal = .GetGuid(4)
                                        ' Columns are read by position, and Trim strips padding. A
                                        ' NULL reason makes GetString throw; the outer Catch shows
                                        ' that message and the load stops there.
                                        CausaleTrasferimento_internal = Trim(.GetString(5))
                                        Try
                                            ' A NULL or non-string login makes GetString throw.
                                            ' The record is still listed, with the placeholder
                                            ' instead of a login.
                                            LoginOperatoreModifica_internal = Trim(.GetString(6))
                                        Catch excNow As Exception
                                            LoginOperatoreModifica_internal = "---\---"
                                        End Try

                                        ' Ricava la posizione della room di provenienza
                                        ParamSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano"
                                        ParamSQL = ParamSQL + " from Rooms"
                                        ParamSQL = ParamSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                                        ParamSQL = ParamSQL + "   and SIDRoom = @SIDRoom"

                                        ' Each lookup uses a new command on the room connection.
                                        ' The previous room reader was closed before this point,
                                        ' which the one-reader-per-connection rule requires.
                                        ComandoSQLRoom = New SqlClient.SqlCommand(ParamSQL, ConnessioneSQLRoom)
                                        ComandoSQLRoom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                                        ComandoSQLRoom.Parameters.AddWithValue("@SIDRoom", SIDRoomDa_internal)
                                        ComandoSQLRoom.CommandTimeout = 0
                                        IndiceAsincrono = ComandoSQLRoom.BeginExecuteReader()
                                        ' This wait pumps on every iteration and has no title
                                        ' update. A close request ends it, and the If below then
                                        ' skips the rest of the record.
                                        While IndiceAsincrono.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                            Application.DoEvents()
                                        End While

                                        If SwRichiestaChiusuraForm_internal = False Then
                                            Try
                                                LettoreRoom = ComandoSQLRoom.EndExecuteReader(IndiceAsincrono)
                                            Catch excNow As Exception
                                                SwErroreRoom = True
                                                MessaggioErrore = excNow.Message
                                            End Try

                                            If SwErroreRoom = False Then
                                                With LettoreRoom
                                                    If .HasRows Then
                                                        .Read()
                                                        SIDAreaDa_internal = .GetGuid(0)
                                                        SIDSitoDa_internal = .GetGuid(1)
                                                        SIDBuildingDa_internal = .GetGuid(2)
                                                        SIDPianoDa_internal = .GetGuid(3)
                                                    Else
                                                        ' A source room with no Rooms row leaves the
                                                        ' position at GUID_NULLO. For a row opened by this
                                                        ' record, CellMouseDown then disables the
                                                        ' source-room Trova item.
                                                        SIDAreaDa_internal = GUID_NULLO
                                                        SIDSitoDa_internal = GUID_NULLO
                                                        SIDBuildingDa_internal = GUID_NULLO
                                                        SIDPianoDa_internal = GUID_NULLO
                                                    End If
                                                    .Close()
                                                End With

                                                ' Ricava la posizione della room di destinazione
                                                ParamSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                                                ParamSQL = ParamSQL + " from Rooms"
                                                ParamSQL = ParamSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                                                ParamSQL = ParamSQL + "   and SIDRoom = @SIDRoom"

                                                ComandoSQLRoom = New SqlClient.SqlCommand(ParamSQL, ConnessioneSQLRoom)
                                                ComandoSQLRoom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
                                                ComandoSQLRoom.Parameters.AddWithValue("@SIDRoom", SIDRoomA_internal)
                                                IndiceAsincrono = ComandoSQLRoom.BeginExecuteReader()
                                                While IndiceAsincrono.IsCompleted = False And SwRichiestaChiusuraForm_internal = False
                                                    Application.DoEvents()
                                                End While

                                                ' Unlike the source lookup, this Try runs even when
                                                ' a close request ended the wait. EndExecuteReader
                                                ' then blocks until the lookup finishes.
                                                ' AggiungiRigaTabellaTrasferimenti does nothing once
                                                ' the flag is set.
                                                Try
                                                    LettoreRoom = ComandoSQLRoom.EndExecuteReader(IndiceAsincrono)
                                                Catch excNow As Exception
                                                    SwErroreRoom = True
                                                    MessaggioErrore = excNow.Message
                                                End Try

                                                If SwErroreRoom = False Then
                                                    With LettoreRoom
                                                        If .HasRows Then
                                                            .Read()
                                                            SIDAreaA_internal = .GetGuid(0)
                                                            SIDSitoA_internal = .GetGuid(1)
                                                            SIDBuildingA_internal = .GetGuid(2)
                                                            SIDPianoA_internal = .GetGuid(3)
                                                        Else
                                                            SIDAreaA_internal = GUID_NULLO
                                                            SIDSitoA_internal = GUID_NULLO
                                                            SIDBuildingA_internal = GUID_NULLO
                                                            SIDPianoA_internal = GUID_NULLO
                                                        End If
                                                        .Close()
                                                    End With

                                                    ' Every current-record field is set at this point;
                                                    ' the call reads them directly.
                                                    AggiungiRigaTabellaTrasferimenti()

                                                    ' NumeroRecord counts records read, not grid rows,
                                                    ' because a departure can close an existing row
                                                    ' instead of adding one. Value is set only up to
                                                    ' Maximum, since a ProgressBar rejects a larger
                                                    ' Value. Example: a count of 100 with 103 rows
                                                    ' returned leaves the bar at 100 for the last three
                                                    ' rows.
                                                    NumeroRecord = NumeroRecord + 1
                                                    If SwRichiestaChiusuraForm_internal = False AndAlso NumeroRecord <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = NumeroRecord
                                                        TempoTrascorso = Strings.Right("00" & CStr(Cronometro.Elapsed.Minutes), 2)
                                                        TempoTrascorso = TempoTrascorso + ":" + Strings.Right("00" & CStr(Cronometro.Elapsed.Seconds), 2)
                                                        Text = My.Resources.Elenco_di_trasferimenti_di_postazioni_per_room + " - " + My.Resources.Caricamento_in_corso + " (" + TempoTrascorso + ")"
                                                    End If
                                                Else
                                                    ' A failed destination lookup leaves SwErroreRoom
                                                    ' set, so the loop condition ends the loop after its
                                                    ' next Read.
                                                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                End If
                                            Else
                                                ' A failed source lookup stops the loop the same
                                                ' way; the destination lookup and the row are
                                                ' skipped for that record.
                                                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        End If
                                    End While
                                Catch excNow As Exception
                                    ' Catches failures thrown anywhere in the row loop, such as a
                                    ' wrong column type or a room lookup on a closed connection.
                                    ' Rows already added stay in the grid, and the final title
                                    ' counts only them.
                                    MsgBox(excNow.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Try
                            End If
                            .Close()
                        End With
                    Else
                        MsgBox(MessaggioErroreQuery, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

                ' Both connections are closed on every path that opened the main one, including
                ' after a close request.
                ConnessioneSQL.Close()
                ConnessioneSQLRoom.Close()

                If SwRichiestaChiusuraForm_internal = False Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' Example: with the title "X" and 42 records read, the title becomes X
                    ' followed by the count 42 and the lowercased Elementi resource in
                    ' parentheses.
                    Text = TitoloFinestra_internal + " (" + CStr(NumeroRecord) + " " + My.Resources.Elementi.ToLower() + ")"
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If
                Cronometro.Stop()
            Else
                ' The main connection failed to open. Only the room connection may be open here,
                ' so it is closed before the message.
                ConnessioneSQLRoom.Close()
                MsgBox(MessaggioErroreQuery, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Cleared on every path that set it, including errors and close requests, so Aggiorna
            ' can start a new load afterwards.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds every grid column in the descriptor's slot order, skipping slots that have no
    ''' column. Each column's Name is the descriptor name in upper case.
    ''' AggiungiRigaTabellaTrasferimenti, the display-index handler and column management all find
    ''' columns by that name. Hidden columns are still added, with Visible False, so showing one
    ''' later needs only a reload.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaTrasferimentiPostazioniPerRoom()
        GrigliaDatiVB.Columns.Clear()

        ' Each slot from PRIMA_COLONNA to ULTIMA_COLONNA is asked for its column. The Select on
        ' that column's IndiceColonna chooses the field and column type to build, so the grid's
        ' column order follows the slot order.
        For i As IndiceColonnaTabellaTrasferimentiPostazioniPerRoom = TabellaTrasferimentiPostazioniPerRoom_internal.PRIMA_COLONNA To TabellaTrasferimentiPostazioniPerRoom_internal.ULTIMA_COLONNA
            If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i) IsNot Nothing Then
                Select Case TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ORGANIZZAZIONE
                        ' A new column object is created on each rebuild and stored in the field,
                        ' so the field always refers to the column currently in the grid.
                        ColonnaDescrizioneOrganizzazione_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneOrganizzazione_internal
                            ' The Tag holds the descriptor's column index, which identifies the
                            ' column apart from its display name.
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            ' FontStyle.Regular is zero, so Or-ing it keeps the grid font's own
                            ' style. The entry and exit marker cells later switch to bold
                            ' explicitly.
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            ' Upper-casing here makes the name lookups done elsewhere, which also
                            ' apply UCase, independent of the descriptor's casing.
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            ' Visibility comes from the descriptor, which layouts and the
                            ' column-management dialog update.
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_POSTAZIONE
                        ColonnaDescrizionePostazione_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizionePostazione_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePostazione_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_INGRESSO
                        ColonnaDescrizioneAreaIngresso_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneAreaIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_INGRESSO
                        ColonnaDescrizioneSitoIngresso_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneSitoIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_INGRESSO
                        ColonnaDescrizioneBuildingIngresso_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneBuildingIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_INGRESSO
                        ColonnaDescrizionePianoIngresso_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizionePianoIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_INGRESSO
                        ColonnaDescrizioneRoomIngresso_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneRoomIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_USCITA
                        ColonnaDescrizioneAreaUscita_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneAreaUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneAreaUscita_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_USCITA
                        ColonnaDescrizioneSitoUscita_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneSitoUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSitoUscita_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_USCITA
                        ColonnaDescrizioneBuildingUscita_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneBuildingUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneBuildingUscita_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_USCITA
                        ColonnaDescrizionePianoUscita_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizionePianoUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizionePianoUscita_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_USCITA
                        ColonnaDescrizioneRoomUscita_internal = New DataGridViewImageAndTextColumn
                        With ColonnaDescrizioneRoomUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDescrizioneRoomUscita_internal)
                        End With
                    ' Reason, login and date columns are plain text columns because their cells
                    ' only receive a Value, never an icon.
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_INGRESSO
                        ColonnaCausaleIngresso_internal = New DataGridViewTextBoxColumn
                        With ColonnaCausaleIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaCausaleIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_USCITA
                        ColonnaCausaleUscita_internal = New DataGridViewTextBoxColumn
                        With ColonnaCausaleUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaCausaleUscita_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_INGRESSO
                        ColonnaLoginOperatoreIngresso_internal = New DataGridViewTextBoxColumn
                        With ColonnaLoginOperatoreIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_INGRESSO
                        ColonnaDataIngresso_internal = New DataGridViewTextBoxColumn
                        With ColonnaDataIngresso_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            ' Date columns format their values with the short date-time pattern
                            ' held in ChiaviRegistro_public. Every other column has an empty
                            ' format.
                            .DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDataIngresso_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_USCITA
                        ColonnaLoginOperatoreUscita_internal = New DataGridViewTextBoxColumn
                        With ColonnaLoginOperatoreUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ""
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaLoginOperatoreUscita_internal)
                        End With
                    Case IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_USCITA
                        ColonnaDataUscita_internal = New DataGridViewTextBoxColumn
                        With ColonnaDataUscita_internal
                            .Tag = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IndiceColonna
                            .ValueType = "".GetType
                            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                            .DefaultCellStyle.Format = ChiaviRegistro_public.FormatoDataOraBreve
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                            .HeaderText = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).IntestazioneColonna
                            .Name = UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).NomeColonna)
                            .Visible = TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerOrdine(i).SwMostraColonna
                            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                            .SortMode = DataGridViewColumnSortMode.Automatic
                            GrigliaDatiVB.Columns.Add(ColonnaDataUscita_internal)
                        End With
                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns the first row, top to bottom, for the given workstation whose exit date has not been
    ''' filled. If no such row exists, or the grid is empty, it appends a row whose tag has only the
    ''' organization, workstation and DataModifica_internal set. Every row's Tag must be an
    ''' OggettoTrasferimentoPostazioniPerRoom, or the cast fails.
    ''' </summary>
    Public Function CercaPrimaRigaConUscitaLibera(ByVal SIDPostazione As Guid) As DataGridViewRow
        Dim Riga As DataGridViewRow
        Dim i As Integer = 0
        Dim PostazioneNow As OggettoTrasferimentoPostazioniPerRoom
        Dim valoreindice As Integer = 0
        Dim SwTrovato As Boolean = False

        If GrigliaDatiVB.Rows.Count > 0 Then
            ' This starting value is always replaced, either by the matching row or by a newly
            ' added one.
            Riga = GrigliaDatiVB.Rows.Item(0)

            For i = 0 To GrigliaDatiVB.Rows.Count - 1
                PostazioneNow = CType(GrigliaDatiVB.Rows(i).Tag, OggettoTrasferimentoPostazioniPerRoom)
                ' Rows are matched by workstation only. Scanning from the top pairs a departure
                ' with the oldest open arrival of that workstation, which assumes records arrive
                ' in date order.
                If PostazioneNow.SIDPostazione = SIDPostazione And PostazioneNow.DataUscita = Nothing Then
                    Riga = GrigliaDatiVB.Rows(i)
                    SwTrovato = True
                    Exit For
                End If
            Next

            If SwTrovato = False Then
                ' No open row exists, for example when the first record for a workstation is a
                ' departure. The new row gets only the exit data that the caller fills next.
                valoreindice = GrigliaDatiVB.Rows.Add()
                Riga = GrigliaDatiVB.Rows.Item(valoreindice)
                Riga.Tag = New OggettoTrasferimentoPostazioniPerRoom(SIDOrganizzazione_internal, SIDPostazione, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, DataModifica_internal)
            End If
        Else
            valoreindice = GrigliaDatiVB.Rows.Add()
            Riga = GrigliaDatiVB.Rows.Item(valoreindice)
            Riga.Tag = New OggettoTrasferimentoPostazioniPerRoom(SIDOrganizzazione_internal, SIDPostazione, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, DataModifica_internal)
        End If

        CercaPrimaRigaConUscitaLibera = Riga
    End Function

    ''' <summary>
    ''' Reads a workstation's current area, site, building, floor and room from the Postazioni
    ''' table. It returns True and fills the ByRef arguments when a row exists. Otherwise it returns
    ''' False and leaves them as passed in.
    ''' </summary>
    Public Function CercaPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid, ByRef SIDArea As Guid, ByRef SIDSito As Guid, ByRef SIDBuilding As Guid, ByRef SIDPiano As Guid, ByRef SIDRoom As Guid) As Boolean
        Dim SwTrovato As Boolean = False
        Dim ConnessioneSQL As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim ParamSQL As String = ""
        Dim MessaggioErrore As String = ""
        Dim LogiXSP As SP

        LogiXSP = New SP(ConnectionTimeOut_internal)

        ' The connection is built from the form's stored server and database names.
        ConnessioneSQL = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Prova ad aprire la connessione

        Try
            ConnessioneSQL.Open()
        Catch excNow As Exception
            SwErrore = True
            MessaggioErrore = excNow.Message
        End Try

        ParamSQL = "select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
        ParamSQL = ParamSQL + " from Postazioni"
        ParamSQL = ParamSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
        ParamSQL = ParamSQL + "   and SIDPostazione = @SIDPostazione"

        ComandoSQL = New SqlClient.SqlCommand(ParamSQL, ConnessioneSQL)
        ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        ComandoSQL.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

        Try
            ' If Open failed, ExecuteReader on the closed connection throws and is caught here as
            ' well, so the method returns False without a message.
            Lettore = ComandoSQL.ExecuteReader()
        Catch excNow As Exception
            SwErrore = True
            MessaggioErrore = excNow.Message
        End Try

        If SwErrore = False Then

            With Lettore
                If .HasRows Then
                    SwTrovato = True
                    ' Only the first row is read; organization and workstation together pick the
                    ' workstation.
                    .Read()
                    SIDArea = .GetGuid(0)
                    SIDSito = .GetGuid(1)
                    SIDBuilding = .GetGuid(2)
                    SIDPiano = .GetGuid(3)
                    SIDRoom = .GetGuid(4)
                End If
                .Close()
            End With

        End If

        ConnessioneSQL.Close()

        CercaPostazione = SwTrovato

    End Function

    ''' <summary>
    ''' Writes the current record into the grid. When the record's destination is the list's room,
    ''' it adds a row and fills the entry columns from the source position. Otherwise it closes the
    ''' first open row of that workstation and fills the exit columns from the destination. Example:
    ''' a workstation moves from R1 into the current room at t1, giving a new row with entry R1 at
    ''' t1; it then moves on to R2 at t2, and that same row gets exit R2 at t2.
    ''' </summary>
    Public Sub AggiungiRigaTabellaTrasferimenti()
        Dim ColonnaDescrizione As DataGridViewImageAndTextCell
        Dim i As Integer
        Dim Riga As DataGridViewRow
        Dim IconaHardware As New Icone
        Dim StringaTesto As String = ""
        Dim SwTrovatoOrganizzazione As Boolean

        ' Once the form is closing, the whole row update is skipped.
        If SwRichiestaChiusuraForm_internal = False Then
            ' SE STIAMO AGGIUNGENDO UNA POSTAZIONE CORRENTE ALLORA SI CREA UNA NUOVA RIGA
            If SIDRoomCorrente_internal = SIDRoomA_internal Then

                ' Ha letto un'uscita dalla postazione. Crea una nuova riga
                i = GrigliaDatiVB.Rows.Add()
                Riga = GrigliaDatiVB.Rows.Item(i)
                ' The destination half of the tag stays GUID_NULLO until a later record for the
                ' same workstation closes this row.
                Riga.Tag = New OggettoTrasferimentoPostazioniPerRoom(SIDOrganizzazione_internal, SIDPostazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal, SIDRoomDa_internal, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, DataModifica_internal)
            Else
                ' Ha letto un'ingresso nella postazione. Crea una nuova riga, che conterà l'uscita dalla postazione
                ' Ora cerca la prima occorrenza della postazione che non abbia ancora la ronda di uscita
                Riga = CercaPrimaRigaConUscitaLibera(SIDPostazione_internal)
                ' Late-bound writes fill the tag's destination half and exit date. Once DataUscita
                ' is set, CercaPrimaRigaConUscitaLibera no longer matches this row.
                i = Riga.Index
                Riga.Tag.SIDAreaA = SIDAreaA_internal
                Riga.Tag.SIDSitoA = SIDSitoA_internal
                Riga.Tag.SIDBuildingA = SIDBuildingA_internal
                Riga.Tag.SIDPianoA = SIDPianoA_internal
                Riga.Tag.SIDRoomA = SIDRoomA_internal
                Riga.Tag.DataUscita = DataModifica_internal
            End If

            ' The organization column is filled in both branches, so a closed row shows the
            ' organization of the record that closed it.
            If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

                ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, i)
                StringaTesto = ""
                ' The cell's text is whatever StringaTesto holds after the lookup. A False result
                ' shows the alternate icon in red instead of black.
                SwTrovatoOrganizzazione = FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal)
                If SwTrovatoOrganizzazione = True Then
                    ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_ORGANIZZAZIONE)
                    ColonnaDescrizione.Style.ForeColor = Color.Black
                Else
                    ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                    ColonnaDescrizione.Style.ForeColor = Color.Red
                End If
                ColonnaDescrizione.Testo = StringaTesto

            End If

            ' Only a record that opened a row fills the workstation, entry location, entry reason,
            ' login and date columns.
            If SIDRoomCorrente_internal = SIDRoomA_internal Then
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, i)
                    ' IconaHardware.CercaPostazione returns the image for the workstation and sets
                    ' StringaPostazioneCorrente. The text line must therefore follow this call.
                    ColonnaDescrizione.Immagine = IconaHardware.ImageListIconeDinamiche_internal.Images(IconaHardware.CercaPostazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDPostazione_internal))
                    ColonnaDescrizione.Testo = IconaHardware.StringaPostazioneCorrente

                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_INGRESSO).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_INGRESSO).NomeColonna)).Index, i)
                    ' An area other than GUID_SISTEMA is resolved to its description. GUID_SISTEMA
                    ' instead makes the cell a bold marker: green Ingresso when the source room is
                    ' GUID_ROOM_INGRESSO, red Uscita otherwise.
                    If SIDAreaDa_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaDa_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_AREA_DA)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_AREA_VIETATA)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ' The font is set in both branches, so a looked-up description is always
                        ' regular and a marker is always bold.
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomDa_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                ' Same rule for the site column. The lookup takes the area together with the site,
                ' so both come from the same record.
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_INGRESSO).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_INGRESSO).NomeColonna)).Index, i)
                    If SIDAreaDa_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_SITO_DA)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_SITO_VIETATO)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomDa_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                ' The building lookup takes the chain of area, site and building.
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_INGRESSO).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_INGRESSO).NomeColonna)).Index, i)
                    If SIDAreaDa_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_BUILDING_DA)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_BUILDING_VIETATO)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomDa_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                ' The floor lookup adds the floor to the chain.
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_INGRESSO).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_INGRESSO).NomeColonna)).Index, i)
                    If SIDAreaDa_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_PIANO_DA)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_PIANO_VIETATO)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomDa_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                ' The room lookup takes the full chain down to the source room itself.
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_INGRESSO).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_INGRESSO).NomeColonna)).Index, i)
                    If SIDAreaDa_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaDa_internal, SIDSitoDa_internal, SIDBuildingDa_internal, SIDPianoDa_internal, SIDRoomDa_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_ROOM_DA)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_ROOM_VIETATA)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomDa_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                ' The entry branch writes the reason into the entry reason column; the exit branch
                ' writes it into the exit reason column.
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_INGRESSO).SwMostraColonna Then
                    GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_INGRESSO).NomeColonna)).Index, i).Value = CausaleTrasferimento_internal
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_INGRESSO).SwMostraColonna Then
                    GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_INGRESSO).NomeColonna)).Index, i).Value = LoginOperatoreModifica_internal
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_INGRESSO).SwMostraColonna Then
                    ' A date equal to Nothing leaves the cell empty rather than showing the
                    ' default date.
                    If DataModifica_internal <> Nothing Then
                        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_INGRESSO).NomeColonna)).Index, i).Value = DataModifica_internal
                    End If
                End If
            Else
                ' The exit branch fills only the destination-side columns of the row found or
                ' created by CercaPrimaRigaConUscitaLibera. The workstation and entry columns keep
                ' whatever the opening record wrote.
                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_USCITA).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_AREA_USCITA).NomeColonna)).Index, i)
                    ' The same marker rule as on the entry side, applied to the destination area
                    ' and room.
                    If SIDAreaA_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        If FunzioniTabelle.LeggiDescrizioneArea(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaA_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_AREA_A)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_AREA_VIETATA)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomA_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_USCITA).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_SITO_USCITA).NomeColonna)).Index, i)
                    If SIDAreaA_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        ' The site lookup uses the destination area and site.
                        If FunzioniTabelle.LeggiDescrizioneSito(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_SITO_A)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_SITO_VIETATO)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomA_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_USCITA).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_BUILDING_USCITA).NomeColonna)).Index, i)
                    If SIDAreaA_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        ' The building lookup uses the destination chain down to the building.
                        If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_BUILDING_A)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_BUILDING_VIETATO)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomA_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_USCITA).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_PIANO_USCITA).NomeColonna)).Index, i)
                    If SIDAreaA_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        ' The floor lookup adds the destination floor.
                        If FunzioniTabelle.LeggiDescrizionePiano(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_PIANO_A)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_PIANO_VIETATO)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomA_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_USCITA).SwMostraColonna Then
                    ColonnaDescrizione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DESCRIZIONE_ROOM_USCITA).NomeColonna)).Index, i)
                    If SIDAreaA_internal <> GUID_SISTEMA Then
                        StringaTesto = ""
                        ' The full destination chain ends with the destination room itself.
                        If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaTesto, SIDOrganizzazione_internal, SIDAreaA_internal, SIDSitoA_internal, SIDBuildingA_internal, SIDPianoA_internal, SIDRoomA_internal) Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_TRASFERIMENTI_ROOM_A)
                            ColonnaDescrizione.Style.ForeColor = Color.Black
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_ROOM_VIETATA)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                        ColonnaDescrizione.Testo = StringaTesto
                        ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    Else
                        If SIDRoomA_internal = GUID_ROOM_INGRESSO Then
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_INGRESSO)
                            ColonnaDescrizione.Testo = My.Resources.Ingresso
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Green
                        Else
                            ColonnaDescrizione.Immagine = IconaHardware.ImageListDinamica.Images.Item(IconaHardware.IMMAGINE_USCITA)
                            ColonnaDescrizione.Testo = My.Resources.Uscita
                            ColonnaDescrizione.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                            ColonnaDescrizione.Style.ForeColor = Color.Red
                        End If
                    End If
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_USCITA).SwMostraColonna Then
                    ' The reason of the closing record goes to the exit reason column.
                    GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.CAUSALE_USCITA).NomeColonna)).Index, i).Value = CausaleTrasferimento_internal
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_USCITA).SwMostraColonna Then
                    GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.LOGIN_OPERATORE_USCITA).NomeColonna)).Index, i).Value = LoginOperatoreModifica_internal
                End If

                If TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_USCITA).SwMostraColonna Then
                    ' Skipped when the date equals Nothing, as on the entry side.
                    If DataModifica_internal <> Nothing Then
                        GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item(UCase(TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerIndice(IndiceColonnaTabellaTrasferimentiPostazioniPerRoom.DATA_USCITA).NomeColonna)).Index, i).Value = DataModifica_internal
                    End If
                End If
            End If
            ' Columns are resized only when the touched row is at or above the bottom of the
            ' visible area, so updates to rows further down skip the resize. Example: first
            ' displayed row 0 with 20 rows shown resizes for row 15 but not for row 200.
            If i <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A double-click on a data row opens the workstation edit dialog modally. Header clicks have a
    ''' negative RowIndex and are ignored.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        Dim FinestraModificaPostazione As FormModificaPostazione350
        Dim SIDPostazioneNow As Guid
        Dim VersioneDataBaseNow As Version

        If e.RowIndex >= 0 Then
            ' The row is taken from SelectedRows(0), which relies on CellMouseDown having selected
            ' the clicked row.
            SIDPostazioneNow = CType(GrigliaDatiVB.SelectedRows.Item(0).Tag.SIDPostazione, Guid)
            VersioneDataBaseNow = VersioneDataBase_internal
            FinestraModificaPostazione = New FormModificaPostazione350

            ' SIDOrganizzazione_internal holds the organization of the last record the load read,
            ' not the clicked row's own organization.
            FinestraModificaPostazione.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazioneNow, GrigliaDatiVB, FinestraMDIMain_global.Asset1, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' A press that lands on no child control of the grid disables the items that need a selected
    ''' row and keeps refresh, columns and layouts available. CellMouseDown sets the row-dependent
    ''' items when a cell is hit.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim PuntoCorrente As Point

        PuntoCorrente.X = e.X
        PuntoCorrente.Y = e.Y

        ' GetChildAtPoint looks only for child controls of the grid, such as scroll bars, so
        ' ordinary clicks on the grid surface take this branch.
        If GrigliaDatiVB.GetChildAtPoint(PuntoCorrente) Is Nothing Then
            MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomFiltra.Enabled = False
            ' Left enabled so a filtered view can always be reset through a reload.
            MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomTrova.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomAggiorna.Enabled = True

            MenuStripTrasferimentiPostazioniPerRoomColonne.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayout.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutSalva.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Selects the pressed row and enables menu items according to its tag. A press on a header row
    ''' (RowIndex -1) disables every row-dependent item.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' Activates this form, so menu actions apply to it when several lists are open.
        Me.Select()
        Dim Trasferimento As OggettoTrasferimentoPostazioniPerRoom

        If e.RowIndex >= 0 Then
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True
            Trasferimento = CType(GrigliaDatiVB.Rows(e.RowIndex).Tag, OggettoTrasferimentoPostazioniPerRoom)

            MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomFiltra.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomTrova.Enabled = True
            ' Finding the source room needs a real position. An area equal to GUID_SISTEMA (an
            ' entry or exit marker) or GUID_NULLO (no Rooms row, or a row opened by a departure)
            ' disables the item.
            If Trasferimento.SIDAreaDa = GUID_SISTEMA Or Trasferimento.SIDAreaDa = GUID_NULLO Then
                MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Enabled = False
            Else
                MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Enabled = True
            End If

            ' The same rule for the destination. A row that no departure has closed yet keeps
            ' GUID_NULLO here, so the item is disabled.
            If Trasferimento.SIDAreaA = GUID_SISTEMA Or Trasferimento.SIDAreaA = GUID_NULLO Then
                MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Enabled = False
            Else
                MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Enabled = True
            End If
            MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomAggiorna.Enabled = True

            MenuStripTrasferimentiPostazioniPerRoomColonne.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayout.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutSalva.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Enabled = True
        Else
            MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomFiltra.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomTrova.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomAggiorna.Enabled = True

            MenuStripTrasferimentiPostazioniPerRoomColonne.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayout.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutSalva.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Enabled = True
            MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' After any column move, each column's current DisplayIndex is stored in the descriptor under
    ''' its Name, and the whole order is saved at once.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        For i As Integer = 0 To GrigliaDatiVB.Columns.Count - 1
            TabellaTrasferimentiPostazioniPerRoom_internal.ImpostaOrdineColonnaPerNome(GrigliaDatiVB.Columns.Item(i).Name, GrigliaDatiVB.Columns.Item(i).DisplayIndex)
        Next
        ' Saved with an empty string as layout name, the same argument column management passes
        ' when saving visibility.
        TabellaTrasferimentiPostazioniPerRoom_internal.ScriviChiaveOrdineColonne("")
    End Sub

    ''' <summary>
    ''' The layouts submenu is rebuilt each time the menu opens, so layouts saved or deleted since
    ''' the last opening appear at once.
    ''' </summary>
    Private Sub ContextMenuStripTrasferimentiPostazioniPerRoom_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripTrasferimentiPostazioniPerRoom.Opening
        CaricaSottomenùLayouts()
    End Sub

    ''' <summary>
    ''' Reads the layout names as the subkey names of the per-user registry key used for this
    ''' table's layouts. It fills the Applica and Elimina submenus with one item per name. When the
    ''' key is missing or has no subkeys, both items are disabled.
    ''' </summary>
    Public Overrides Sub CaricaSottomenùLayouts()
        Dim RegCorrente As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazioniPerRoom\Layouts", True)
        Dim NomiLayouts() As String
        Dim NomeLayoutNow As String

        If RegCorrente IsNot Nothing Then

            NomiLayouts = RegCorrente.GetSubKeyNames()

            If NomiLayouts.Length > 0 Then
                MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Enabled = True
                MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Enabled = True

                ' Cleared first because this runs at every menu opening; otherwise the items would
                ' pile up.
                MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.DropDownItems.Clear()
                For Each NomeLayoutNow In NomiLayouts
                    ' Each item's text is the layout name, which MenùLayoutApplica_Click reads
                    ' back through its sender.
                    AddHandler CType(MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.DropDownItems.Add(NomeLayoutNow), ToolStripMenuItem).Click, AddressOf MenùLayoutApplica_Click
                Next

                MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.DropDownItems.Clear()
                For Each NomeLayoutNow In NomiLayouts
                    AddHandler CType(MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.DropDownItems.Add(NomeLayoutNow), ToolStripMenuItem).Click, AddressOf MenùLayoutElimina_Click
                Next
            Else
                MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Enabled = False
                MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Enabled = False
            End If
            ' Closed only on the branch where the key was opened.
            RegCorrente.Close()
        Else
            MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Enabled = False
            MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Asks for a layout name and saves the current column visibility and order under it. An
    ''' existing name is overwritten only after confirmation.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomLayoutsSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomLayoutSalva.Click
        Dim FinestraInserimentoNomeLayout As New FormInserimentoNomeLayout
        Dim Risultato As Windows.Forms.DialogResult
        Dim NomeLayoutNow As String = ""

        ' The dialog returns the chosen name through its argument.
        If FinestraInserimentoNomeLayout.ShowDialogConDati(NomeLayoutNow) = DialogResult.OK Then
            If TabellaTrasferimentiPostazioniPerRoom_internal.LayoutGiàPresente(NomeLayoutNow) Then
                Risultato = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                ' MsgBoxResult.Yes and DialogResult.Yes share the same underlying value, so the
                ' test below holds for either source.
                Risultato = DialogResult.Yes
            End If
            If Risultato = DialogResult.Yes Then
                TabellaTrasferimentiPostazioniPerRoom_internal.ScriviChiaveMostraColonne(NomeLayoutNow)
                TabellaTrasferimentiPostazioniPerRoom_internal.ScriviChiaveOrdineColonne(NomeLayoutNow)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the chosen layout into the descriptor, then reloads the grid so rows follow the new
    ''' columns. If a load is running, the reload call itself shows the busy message.
    ''' </summary>
    Public Sub MenùLayoutApplica_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Late-bound read of the clicked item's text, which is the layout name.
        Dim NomeLayout As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            TabellaTrasferimentiPostazioniPerRoom_internal.LeggiChiaveMostraColonne(NomeLayout)
            TabellaTrasferimentiPostazioniPerRoom_internal.LeggiChiaveOrdineColonne(NomeLayout)

            ' Headers are rebuilt from the layout at once when no load is running, and the load
            ' then rebuilds them again and fills the rows.
            If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
                AggiungiTestataTabellaTrasferimentiPostazioniPerRoom()
            End If
            CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the chosen layout's registry subkey tree after confirmation, then rebuilds the
    ''' layouts submenu.
    ''' </summary>
    Public Sub MenùLayoutElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim NomeLayout As String = sender.text
        Dim ChiaveRegistro As Microsoft.Win32.RegistryKey
        Dim SwErrore As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ChiaveRegistro = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaTrasferimentiPostazioniPerRoom\Layouts", True)
            If ChiaveRegistro IsNot Nothing Then
                Try
                    ' DeleteSubKeyTree also removes any nested keys, such as separate visibility
                    ' and order entries, and throws when the name does not exist.
                    ChiaveRegistro.DeleteSubKeyTree(NomeLayout)
                Catch excnow As Exception
                    SwErrore = True
                    MsgBox(excnow.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If

            If SwErrore = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                CaricaSottomenùLayouts()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects in the structure tree the row's source room and workstation. First it checks that
    ''' the tree is not empty and that some root node matches this form's server and database,
    ''' ignoring case.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomTrovaPostazioneProvenienza_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Click
        Dim NodoAlbero As TreeNode
        Dim SwPresente As Boolean = False
        Dim PostazioneNow As OggettoTrasferimentoPostazioniPerRoom

        PostazioneNow = CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, OggettoTrasferimentoPostazioniPerRoom)

        Try
            ' Nodes(0) throws on an empty tree, and the Catch turns that into Nothing, meaning no
            ' connection is present.
            NodoAlbero = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch excNow As Exception
            NodoAlbero = Nothing
        End Try

        ' The structure panel is shown first, so the selection below is visible.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset_internal.Focus()

        If NodoAlbero Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' All root nodes are scanned, reusing NodoAlbero as the loop variable. Each node's Tag
            ' must expose NomeServer and NomeDatabase.
            For Each NodoAlbero In PuntatoreAsset_internal.Albero.Nodes
                If UCase(NodoAlbero.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoAlbero.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    SwPresente = True
                End If
            Next

            If SwPresente = True Then
                MdiParent.Cursor = Cursors.WaitCursor
                ' The wait cursor is set on the MDI parent because MostraPostazione can take a
                ' while to expand the tree.
                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, PostazioneNow.SIDOrganizzazione, PostazioneNow.SIDAreaDa, PostazioneNow.SIDSitoDa, PostazioneNow.SIDBuildingDa, PostazioneNow.SIDPianoDa, PostazioneNow.SIDRoomDa, PostazioneNow.SIDPostazione)
                MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server + " [" + NomeServer_internal + "] " + My.Resources.e_al_database + " [" + NomeDataBase_internal + "] " + My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the source-room handler, using the row's destination position. CellMouseDown
    ''' enables it only when that position is real.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomTrovaPostazioneDestinazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Click
        Dim NodoAlbero As TreeNode
        Dim SwPresente As Boolean = False
        Dim PostazioneNow As OggettoTrasferimentoPostazioniPerRoom

        PostazioneNow = CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, OggettoTrasferimentoPostazioniPerRoom)

        Try
            NodoAlbero = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch excNow As Exception
            NodoAlbero = Nothing
        End Try

        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If
        PuntatoreAsset_internal.Focus()

        If NodoAlbero Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            For Each NodoAlbero In PuntatoreAsset_internal.Albero.Nodes
                If UCase(NodoAlbero.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoAlbero.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    SwPresente = True
                End If
            Next

            If SwPresente = True Then
                MdiParent.Cursor = Cursors.WaitCursor
                PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, PostazioneNow.SIDOrganizzazione, PostazioneNow.SIDAreaA, PostazioneNow.SIDSitoA, PostazioneNow.SIDBuildingA, PostazioneNow.SIDPianoA, PostazioneNow.SIDRoomA, PostazioneNow.SIDPostazione)
                MdiParent.Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server + " [" + NomeServer_internal + "] " + My.Resources.e_al_database + " [" + NomeDataBase_internal + "] " + My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Finds the workstation where it is now rather than where the row places it. CercaPostazione
    ''' reads its current position before the tree is navigated.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione.Click
        Dim NodoAlbero As TreeNode
        Dim SwPresente As Boolean = False
        Dim PostazioneNow As OggettoTrasferimentoPostazioniPerRoom
        Dim SIDAreaNow, SIDSitoNow, SIDBuildingNow, SIDPianoNow, SIDRoomNow As Guid

        PostazioneNow = CType(GrigliaDatiVB.SelectedRows.Item(0).Tag, OggettoTrasferimentoPostazioniPerRoom)

        ' Here the structure panel is shown before the tree is tested, unlike in the two room
        ' handlers.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        Try
            NodoAlbero = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch excNow As Exception
            NodoAlbero = Nothing
        End Try

        PuntatoreAsset_internal.Focus()

        If NodoAlbero Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            For Each NodoAlbero In PuntatoreAsset_internal.Albero.Nodes
                If UCase(NodoAlbero.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoAlbero.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                    SwPresente = True
                End If
            Next

            If SwPresente = True Then
                ' CercaPostazione opens its own synchronous connection. A False result means the
                ' workstation no longer exists, or the lookup failed.
                If CercaPostazione(NomeServer_internal, NomeDataBase_internal, PostazioneNow.SIDOrganizzazione, PostazioneNow.SIDPostazione, SIDAreaNow, SIDSitoNow, SIDBuildingNow, SIDPianoNow, SIDRoomNow) = True Then
                    MdiParent.Cursor = Cursors.WaitCursor
                    PuntatoreAsset_internal.MostraPostazione(NomeServer_internal, NomeDataBase_internal, PostazioneNow.SIDOrganizzazione, SIDAreaNow, SIDSitoNow, SIDBuildingNow, SIDPianoNow, SIDRoomNow, PostazioneNow.SIDPostazione)
                    MdiParent.Cursor = Cursors.Default
                Else
                    MsgBox(My.Resources.L_oggetto_non_è_stato_trovato_nel_dataBase, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(My.Resources.Nessuna_connessione_al_server + " [" + NomeServer_internal + "] " + My.Resources.e_al_database + " [" + NomeDataBase_internal + "] " + My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads from the database, which also clears any row filter. The menu items are reset here
    ''' as well, in case the load is refused as busy.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomAggiorna_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomAggiorna.Click
        MenuStripTrasferimentiPostazioniPerRoomFiltra.Visible = True
        MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Visible = False

        CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()
    End Sub

    ''' <summary>
    ''' Hides every row whose workstation differs from the selected row's. The rows stay in the
    ''' grid, and only a reload brings them back.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomFiltra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomFiltra.Click
        Dim Indice As Integer = 0
        Dim SIDPostazioneNow As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDPostazione, Guid)

        For Indice = 0 To GrigliaDatiVB.Rows.Count - 1
            ' The late-bound Tag must expose SIDPostazione on every row.
            If CType(GrigliaDatiVB.Rows(Indice).Tag.SIDPostazione, Guid) <> SIDPostazioneNow Then
                GrigliaDatiVB.Rows(Indice).Visible = False
            End If
        Next

        ' Filtra is hidden while filtered, so the title suffix is added only once.
        MenuStripTrasferimentiPostazioniPerRoomFiltra.Visible = False
        MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Visible = True
        Text = Text + " [" + My.Resources.Filtrato + "]"
    End Sub

    ''' <summary>
    ''' Clears the filter by reloading rather than by unhiding rows, which also rebuilds the title.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Click
        MenuStripTrasferimentiPostazioniPerRoomFiltra.Visible = True
        MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Visible = False

        CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()
    End Sub

    ''' <summary>
    ''' Opens the workstation edit dialog for the selected row with a wait cursor on the main
    ''' window. As with double-click, the organization comes from SIDOrganizzazione_internal.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto.Click
        Dim SIDPostazioneNow As Guid = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDPostazione, Guid)
        Dim VersioneDataBaseNow As Version

        FinestraMDIMain_global.Cursor = Cursors.WaitCursor
        VersioneDataBaseNow = VersioneDataBase_internal

        With New FormModificaPostazione350
            .ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione_internal, SIDPostazioneNow, GrigliaDatiVB, FinestraMDIMain_global.Asset1, Nothing)
        End With

        FinestraMDIMain_global.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Opens a separate list with every transfer of the selected workstation. It builds a count
    ''' query and a data query with the same filter, ordered by date.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto.Click
        Dim SIDOrganizzazioneNow As Guid
        Dim SIDPostazioneNow As Guid
        Dim StringaSQLCorrente As String
        Dim StringaCountCorrente As String
        Dim StringaWhereCorrente As String
        Dim StringaOrderByCorrente As String
        Dim Form As FormElencoTrasferimentiPostazioneEreditato

        Application.DoEvents()

        Dim TitoloStringa As String = ""
        Dim IconaHardware As New Icone

        SIDOrganizzazioneNow = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDOrganizzazione, Guid)
        SIDPostazioneNow = CType(GrigliaDatiVB.SelectedRows(0).Tag.SIDPostazione, Guid)

        StringaSQLCorrente = "Select SIDOrganizzazione, SIDPostazione, DataModifica,"
        StringaSQLCorrente += " SIDRoomDa, SIDRoomA, CausaleTrasferimento,"
        ' suser_sname is the SQL Server function that maps a stored login SID to its login name,
        ' giving the text read into the login column.
        StringaSQLCorrente += " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica"
        StringaSQLCorrente += " from PostazioniStoricoTrasferimenti"

        StringaCountCorrente = "Select count(*) as NumeroRecord"
        StringaCountCorrente += " from PostazioniStoricoTrasferimenti"

        ' The GUIDs are embedded as quoted text from Guid.ToString, which SQL Server converts for
        ' the comparison.
        StringaWhereCorrente = " where SIDOrganizzazione = '" & SIDOrganizzazioneNow.ToString() & "'"
        StringaWhereCorrente += "  and SIDPostazione = '" & SIDPostazioneNow.ToString() & "'"

        StringaCountCorrente += StringaWhereCorrente
        StringaOrderByCorrente = " order by DataModifica"
        ' The filter is appended to both queries, so the count matches the rows the data query
        ' returns.
        StringaSQLCorrente += StringaWhereCorrente + StringaOrderByCorrente

        ' The title uses StringaHardwareCorrente from a new Icone instance.
        TitoloStringa = My.Resources.Elenco_trasferimenti_per_postazione + " " + IconaHardware.StringaHardwareCorrente
        Form = New FormElencoTrasferimentiPostazioneEreditato

        ' An MDI child's Parent is the MdiClient control, whose Parent is the MDI form; this makes
        ' the new list a sibling child.
        Form.MdiParent = Me.Parent.Parent
        ' Same order of calls this form requires: ShowNoDialogConDati, then the load only after a
        ' True result. The shared progress bar is handed on.
        If CBool(Form.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, StringaCountCorrente, StringaSQLCorrente, ProgressBarCaricamentoDati_internal, PuntatoreAsset_internal, TitoloStringa)) = True Then
            Form.CaricaTabellaTrasferimentiPostazioneAsincrona()
            Form.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Lets the user change column visibility in a dialog that edits the grid's columns directly.
    ''' On confirmation it copies each column's Visible into the descriptor by name, saves it, and
    ''' reloads.
    ''' </summary>
    Private Sub MenuStripTrasferimentiPostazioniPerRoomColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripTrasferimentiPostazioniPerRoomColonneGestisci.Click
        Dim ElencoGestioneColonne As New FormElencoGestioneColonne
        Dim SwConferma As Boolean
        Dim i As Integer

        SwConferma = ElencoGestioneColonne.ShowDialogConDati(ConfigurazioneLanleRix_internal, TipoQuerySQL_internal, GrigliaDatiVB)

        If SwConferma = True Then

            For i = 0 To GrigliaDatiVB.Columns.Count - 1
                ' Every grid column's Name must be known to the descriptor, because
                ' ColonnaPerNome's result is used without a check.
                TabellaTrasferimentiPostazioniPerRoom_internal.ColonnaPerNome(GrigliaDatiVB.Columns.Item(i).Name).SwMostraColonna = GrigliaDatiVB.Columns(i).Visible
            Next
            TabellaTrasferimentiPostazioniPerRoom_internal.ScriviChiaveMostraColonne("")

            ' A reload is needed because rows fill only columns that were visible when they were
            ' written.
            CaricaTabellaTrasferimentiPostazioniPerRoomAsincrona()

        End If
    End Sub

    ''' <summary>
    ''' Sets localized texts when the form loads.
    ''' </summary>
    Private Sub FormElencoTrasferimentiPostazioneEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Applies resource texts to the title and every context-menu item.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        ' This title is replaced by the progress title and then by the final title once a load
        ' runs.
        Me.Text = My.Resources.Elenco_trasferimenti_per_postazione

        MenuStripTrasferimentiPostazioniPerRoomProprietàOggetto.Text = My.Resources.Proprietà_oggetto
        MenuStripTrasferimentiPostazioniPerRoomTrasferimentiOggetto.Text = My.Resources.Lista_trasferimenti
        MenuStripTrasferimentiPostazioniPerRoomFiltra.Text = My.Resources.Filtra_per_oggetto
        MenuStripTrasferimentiPostazioniPerRoomRimuoviFiltro.Text = My.Resources.Rimuovi_filtro
        MenuStripTrasferimentiPostazioniPerRoomTrova.Text = My.Resources.Trova
        MenuStripTrasferimentiPostazioniPerRoomTrovaRoomProvenienza.Text = My.Resources.Room_provenienza
        MenuStripTrasferimentiPostazioniPerRoomTrovaRoomDestinazione.Text = My.Resources.Room_destinazione
        MenuStripTrasferimentiPostazioniPerRoomTrovaPostazione.Text = My.Resources.Postazione
        MenuStripTrasferimentiPostazioniPerRoomAggiorna.Text = My.Resources.Aggiorna

        MenuStripTrasferimentiPostazioniPerRoomColonne.Text = My.Resources.Colonne
        MenuStripTrasferimentiPostazioniPerRoomColonneGestisci.Text = My.Resources.Gestisci

        MenuStripTrasferimentiPostazioniPerRoomLayout.Text = My.Resources.Layout
        MenuStripTrasferimentiPostazioniPerRoomLayoutSalva.Text = My.Resources.Salva_come + " ..."
        MenuStripTrasferimentiPostazioniPerRoomLayoutApplica.Text = My.Resources.Applica_layout
        MenuStripTrasferimentiPostazioniPerRoomLayoutElimina.Text = My.Resources.Elimina_layout
    End Sub

End Class

''' <summary>
''' Moves a batch of hardware items to one common destination location and shows the outcome of each
''' move as a row in a log grid. The caller runs ShowDialogConDati, which stores the server,
''' database, item list, destination SIDs, transfer reason and an external progress bar in fields,
''' then opens the form modally. The Load handler reads those fields, so they must be set before
''' ShowDialog. For each item, Load asks RecuperaValoriProvenienzaSingoloOggetto for its current
''' location, calls the stored procedure wrapper to move it, and passes the outcome to
''' AggiungiRigaTabellaMessaggi. Window size is restored from registry keys and saved back to them.
''' </summary>
Public Class FormTrasferimentiHardwareMultipliLog250
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConnectionTimeOut As Short
    Dim VersioneDataBase As Version
    ''' <summary>
    ''' Keyed by the strings "0", "1" and so on up to Count-1, because Load looks up each item by
    ''' its index turned into text, so every key in that range must be present and hold a
    ''' PuntatoreOggettoHardware.
    ''' </summary>
    Dim ListaSIDHardware As SortedList
    ''' <summary>
    ''' These destination fields and the reason are common to the batch, and every item is moved to
    ''' the same SIDs with the same reason.
    ''' </summary>
    Dim CausaleTrasferimentoComune As String = ""
    ''' <summary>
    ''' Organization passed to the move procedure and to the icon lookups for every row; the
    ''' per-item organization is used only to read the item's starting location.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    Dim SIDAreaDestinazioneComune As Guid
    Dim SIDSitoDestinazioneComune As Guid
    Dim SIDBuildingDestinazioneComune As Guid
    Dim SIDPianoDestinazioneComune As Guid
    Dim SIDRoomDestinazioneComune As Guid
    Dim SIDPostazioneDestinazioneComune As Guid
    'definizione delle colonne
    Dim ColonnaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneOperazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    'controlli dinamici
    Dim ProgressBarCaricamentoDati As ProgressBar
    'gestione delle icone hardware
    Dim Icone_internal As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Registry-backed store for the log window's width and height, read before the form is shown
    ''' and written when it closes.
    ''' </summary>
    Dim ChiaviRegistro_internal As New Registry.ChiaviRegistro
    ''' <summary>
    ''' Restores the saved size, copies every argument into the form's fields and blocks in
    ''' ShowDialog until the user closes the window. All transfers run in the Load handler during
    ''' that call, before the form appears. The progress bar belongs to the caller and is only
    ''' shown, advanced and hidden here.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal Server As String, _
                                 ByVal DataBase As String, _
                                 ByVal ConnTimeOut As Short, _
                                 ByVal VersioneDB As Version, _
                                 ByRef ListaHardware As SortedList, _
                                 ByVal Organizzazione As Guid, _
                                 ByVal AreaDestinazione As Guid, _
                                 ByVal SitoDestinazione As Guid, _
                                 ByVal BuildingDestinazione As Guid, _
                                 ByVal PianoDestinazione As Guid, _
                                 ByVal RoomDestinazione As Guid, _
                                 ByVal PostazioneDestinazione As Guid, _
                                 ByVal CausaleTrasferimento As String, _
                                 ByRef ProgressBarCaricamento As ProgressBar)
        'ripristino le dimensioni precedenti salvate nel registro di sistema
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height
        'memorizzo le variabili locali
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB
        ListaSIDHardware = ListaHardware
        SIDOrganizzazione = Organizzazione
        SIDAreaDestinazioneComune = AreaDestinazione
        SIDSitoDestinazioneComune = SitoDestinazione
        SIDBuildingDestinazioneComune = BuildingDestinazione
        SIDPianoDestinazioneComune = PianoDestinazione
        SIDRoomDestinazioneComune = RoomDestinazione
        SIDPostazioneDestinazioneComune = PostazioneDestinazione
        CausaleTrasferimentoComune = CausaleTrasferimento
        ProgressBarCaricamentoDati = ProgressBarCaricamento
        'visualizzo la finestra
        Me.ActiveControl = ButtonChiudi
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Finds the item's current location by joining Hardware to Postazioni on organization and
    ''' workstation, and returns that workstation's six location SIDs through the ByRef arguments.
    ''' Returns True when the connection and query succeed, including when no row matches, and then
    ''' all six outputs become ModuloInizio.GUID_NULLO. Returns False, with the exception message in
    ''' DescrizioneErroreSQL, when opening or executing fails.
    ''' </summary>
    Function RecuperaValoriProvenienzaSingoloOggetto(ByVal Organizzazione As Guid, _
                                                     ByRef Area As Guid, _
                                                     ByRef Sito As Guid, _
                                                     ByRef Building As Guid, _
                                                     ByRef Piano As Guid, _
                                                     ByRef Room As Guid, _
                                                     ByRef Postazione As Guid, _
                                                     ByVal SIDHardware As Guid, _
                                                     ByRef DescrizioneErroreSQL As String) As Boolean
        RecuperaValoriProvenienzaSingoloOggetto = False
        Dim ErroreDB As Boolean = False
        DescrizioneErroreSQL = ""
        'procedura per il recupero dell'ultima posizione utilizzata per l'hardware
        Dim SPx As New StoredProcedures.SP(ConnectionTimeOut)
        Dim ConnessioneDataBase As New SqlClient.SqlConnection(SPx.StringaConnessione(NomeServer, NomeDataBase))
        'apro la connessione al database
        Try
            ConnessioneDataBase.Open()
        Catch ex As Exception
            ErroreDB = True
            DescrizioneErroreSQL = ex.Message
        End Try
        If Not ErroreDB Then
            Dim Query As String = ""
            ' An item whose SIDPostazione has no Postazioni row in the same organization yields no
            ' row here.
            Query = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione"
            Query = Query & " from Hardware"
            Query = Query & " inner join Postazioni"
            Query = Query & "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Query = Query & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
            Query = Query & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Query = Query & "   and Hardware.SIDHardware = @SIDHardware"
            Dim Comando As New SqlClient.SqlCommand(Query, ConnessioneDataBase)
            ' The GUIDs are passed as parameters rather than joined into the SQL text.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
            Dim Reader As SqlClient.SqlDataReader
            Try
                Reader = Comando.ExecuteReader()
            Catch ex As Exception
                ErroreDB = True
                DescrizioneErroreSQL = ex.Message
            End Try
            If Not ErroreDB Then
                With Reader
                    If .HasRows Then
                        ' Only the first row is read, and the six columns are taken by position in
                        ' select-list order, so reordering the select changes which output gets
                        ' which SID.
                        .Read()
                        Area = .GetGuid(0)
                        Sito = .GetGuid(1)
                        Building = .GetGuid(2)
                        Piano = .GetGuid(3)
                        Room = .GetGuid(4)
                        Postazione = .GetGuid(5)
                    Else
                        Area = ModuloInizio.GUID_NULLO
                        Sito = ModuloInizio.GUID_NULLO
                        Building = ModuloInizio.GUID_NULLO
                        Piano = ModuloInizio.GUID_NULLO
                        Room = ModuloInizio.GUID_NULLO
                        Postazione = ModuloInizio.GUID_NULLO
                    End If
                    .Close()
                End With
            Else
                ' Execution failed, so the outputs are cleared and the function returns False
                ' below.
                Area = ModuloInizio.GUID_NULLO
                Sito = ModuloInizio.GUID_NULLO
                Building = ModuloInizio.GUID_NULLO
                Piano = ModuloInizio.GUID_NULLO
                Room = ModuloInizio.GUID_NULLO
                Postazione = ModuloInizio.GUID_NULLO
            End If
            'chiudo la connessione al database
            ConnessioneDataBase.Close()
        End If
        'imposto il valore della funzione
        If ErroreDB Then
            RecuperaValoriProvenienzaSingoloOggetto = False
        Else
            RecuperaValoriProvenienzaSingoloOggetto = True
        End If
    End Function
    ''' <summary>
    ''' Saves the current size so ShowDialogConDati can restore it next time.
    ''' </summary>
    Private Sub FormTrasferimentiHardwareMultipliLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height
    End Sub
    ''' <summary>
    ''' Sets the grid's height to the Top of the right-hand panel, so a grid starting at the form's
    ''' top edge stops where the panel begins as the window resizes.
    ''' </summary>
    Private Sub FormNuovaChiamataMultiplaLog_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub
    ''' <summary>
    ''' Does all the transfer work synchronously before the window appears. It builds the grid
    ''' columns, then for each item reads its current location, moves it to the common destination
    ''' and logs one row. A failure on one item is logged as an error row and the loop goes on with
    ''' the next item.
    ''' </summary>
    Private Sub FormLogTrasferimentiHardwareMultipli_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'informazioni sul database
        Dim SPx As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        GlobalizzaControlli()
        Icone_internal = New LanleRix.IconeHardware.Icone
        ' Tab order puts the grid first, then the close button.
        Dim ProgressivoTab As Integer = 0
        GrigliaDatiVB.TabIndex = ProgressivoTab
        ProgressivoTab = ProgressivoTab + 1
        ButtonChiudi.TabIndex = ProgressivoTab
        'definizione delle colonne della tabella messaggi
        AggiungiTestataTabellaMessaggi()
        'barra del caricamento della pagina
        ProgressBarCaricamentoDati.Maximum = Math.Max(0, ListaSIDHardware.Count - 1)
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True
        Dim Indice As Integer = 0
        For Indice = 0 To ListaSIDHardware.Count - 1
            'recupero le informazioni sull'hardware che sto studiando
            Dim OggettoHardwareCorrente As StoredProcedures.PuntatoreOggettoHardware
            ' The item is looked up by key, not by position, so index 2 becomes the key "2".
            OggettoHardwareCorrente = ListaSIDHardware.Item(Indice.ToString)
            Dim SIDHardwareCorrente As Guid
            SIDHardwareCorrente = OggettoHardwareCorrente.SIDHardware
            'recupero le informazioni sulla locazione corrente dove è archiviato il componente
            Dim AreaPartenza As Guid
            Dim SitoPartenza As Guid
            Dim BuildingPartenza As Guid
            Dim PianoPartenza As Guid
            Dim RoomPartenza As Guid
            Dim PostazionePartenza As Guid
            Dim DescrizioneErroreSQL As String = ""
            Dim ErroreDB As Boolean = False
            ' The starting location is read from the database just before the move, so the move
            ' procedure receives both where the item is now and where it goes.
            If RecuperaValoriProvenienzaSingoloOggetto(OggettoHardwareCorrente.SIDOrganizzazione, _
                                                       AreaPartenza, _
                                                       SitoPartenza, _
                                                       BuildingPartenza, _
                                                       PianoPartenza, _
                                                       RoomPartenza, _
                                                       PostazionePartenza, _
                                                       SIDHardwareCorrente, _
                                                       DescrizioneErroreSQL) Then
                'aggiornamento della posizione
                SPx.SPHardwareSposta(NomeServer, NomeDataBase, False, SIDOrganizzazione, AreaPartenza, SitoPartenza, BuildingPartenza, PianoPartenza, _
                                      RoomPartenza, PostazionePartenza, SIDAreaDestinazioneComune, SIDSitoDestinazioneComune, SIDBuildingDestinazioneComune, _
                                      SIDPianoDestinazioneComune, SIDRoomDestinazioneComune, SIDPostazioneDestinazioneComune, SIDHardwareCorrente, CausaleTrasferimentoComune, False)
                ' On success the log shows the resource text for a correctly executed command in
                ' place of a procedure message.
                If SPx.ErroreProcedura Then
                    ErroreDB = True
                    DescrizioneErroreSQL = SPx.DescrizioneErrore
                Else
                    ErroreDB = False
                    DescrizioneErroreSQL = My.Resources.Comando_eseguito_correttamente
                End If
            Else
                ' The message here is the one set by RecuperaValoriProvenienzaSingoloOggetto, and
                ' the move is not attempted.
                ErroreDB = True
            End If
            ProgressBarCaricamentoDati.Value = Indice
            If Not ErroreDB Then
                AggiungiRigaTabellaMessaggi(SIDHardwareCorrente, TipoRigaLog.RIGA_INFO, DescrizioneErroreSQL)
            Else
                'comando non eseguito correttamente
                AggiungiRigaTabellaMessaggi(SIDHardwareCorrente, TipoRigaLog.RIGA_ERRORE, DescrizioneErroreSQL)
            End If
        Next
        ' The caller's progress bar is hidden again once every item has been processed.
        ProgressBarCaricamentoDati.Visible = False
    End Sub
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Log_trasferimenti_multipli_di_oggetti
        ButtonChiudi.Text = My.Resources.Chiudi_finestra
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch with two image-and-text columns. Their Names, ColonnaOggetto
    ''' and ColonnaMessaggio, are how AggiungiRigaTabellaMessaggi finds its cells, so renaming a
    ''' column means changing both places.
    ''' </summary>
    Sub AggiungiTestataTabellaMessaggi()
        ColonnaDescrizioneOggetto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        GrigliaDatiVB.Columns.Clear()
        '
        ColonnaDescrizioneOggetto.ValueType = GetType(String)
        ' FontStyle.Regular has the value zero, so the Or leaves the grid's own style unchanged
        ' and the column gets a font built from the grid font.
        ColonnaDescrizioneOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
        ColonnaDescrizioneOggetto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto.HeaderText = My.Resources.Oggetto
        ColonnaDescrizioneOggetto.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto.Visible = True
        ColonnaDescrizioneOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto)
        '
        ColonnaDescrizioneOperazione.ValueType = GetType(String)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)
    End Sub
    ''' <summary>
    ''' Appends one log row. The first cell shows the item's icon and extended description, and the
    ''' second shows the message with an icon and a color chosen by TipoMessaggio.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal SIDHardware As Guid, ByVal TipoMessaggio As TipoRigaLog, ByVal StringaMessaggio As String)
        Dim Indice As Integer = GrigliaDatiVB.Rows.Add()
        Dim Riga As DataGridViewRow = GrigliaDatiVB.Rows.Item(Indice)
        Dim CellaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextCell
        ' Called for this item before StringaHardwareCorrente is read for the cell text below, so
        ' these calls keep this order.
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware)
        CellaDescrizioneOggetto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ColonnaOggetto").Index, Indice)
        ' The image is picked from the dynamic image list by the code Icone_internal returns for
        ' this SID.
        CellaDescrizioneOggetto.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDHardware))
        CellaDescrizioneOggetto.Testo = Icone_internal.StringaHardwareCorrente
        'memorizzo la descrizione dell'operazione
        Dim CellaMessaggioEStato As LanleRix.ImageControls.DataGridViewImageAndTextCell
        CellaMessaggioEStato = GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ColonnaMessaggio").Index, Indice)
        'aggiungo il tipo di messaggio
        Select Case TipoMessaggio
            Case TipoRigaLog.RIGA_INFO
                CellaMessaggioEStato.Style.ForeColor = Color.Black
                CellaMessaggioEStato.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                CellaMessaggioEStato.Style.ForeColor = Color.Black
                CellaMessaggioEStato.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                CellaMessaggioEStato.Style.ForeColor = Color.Red
                CellaMessaggioEStato.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select
        CellaMessaggioEStato.Testo = StringaMessaggio
        CellaMessaggioEStato.Style.Font = New Font(GrigliaDatiVB.Font, (GrigliaDatiVB.Font.Style Or FontStyle.Regular))
        ' Columns are resized only when the new row falls within the visible rows or one past
        ' them. With row 0 first on screen and 10 rows displayed, rows 0 to 10 trigger a resize
        ' and later rows do not.
        If Indice <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If
    End Sub
    ''' <summary>
    ''' Closing here also triggers FormClosing, which saves the window size.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonChiudi.Click
        Me.Close()
    End Sub

End Class

' Runs a batch of location changes for a caller-supplied list of Postazioni entries and shows one
' result row per entry in a grid. The caller fills the form's fields through ShowDialogConDati,
' which then opens the dialog. The Load handler reads those fields and, for each entry, reads its
' current area, site, building, floor and room GUIDs with
' RecuperaValoriProvenienzaSingolaPostazione. It passes them, with the common destination and
' reason, to SPPostazioneSposta and appends a row through AggiungiRigaTabellaMessaggi. That row
' takes its icon and description from one of three LeggiDatiPostazione functions, chosen by
' database version.
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures

Imports System.Data.SqlClient

Public Class FormTrasferimentiPostazioniMultipleLog350

    ''' <summary>
    ''' Fallback written into the five location outputs of
    ''' RecuperaValoriProvenienzaSingolaPostazione when no row matches or the query throws.
    ''' </summary>
    Dim GUID_NULLO As Guid = New Guid("00000000-0000-0000-0000-000000000000")

    ''' <summary>
    ''' Set only by ShowDialogConDati; every query and every SP instance in this form builds its
    ''' connection from these three values.
    ''' </summary>
    Dim NomeServer As String = ""
    Dim NomeDataBase As String = ""
    Dim ConnectionTimeOut As Short

    ''' <summary>
    ''' Read only in AggiungiRigaTabellaMessaggi, where it chooses which LeggiDatiPostazione variant
    ''' describes each row.
    ''' </summary>
    Dim VersioneDataBase As Version

    ''' <summary>
    ''' Keyed by the decimal strings "0", "1", ... up to Count - 1, each value a
    ''' PuntatoreOggettoPostazione; Load fetches entries by those keys, not by position, so a list
    ''' with any other keys cannot be processed.
    ''' </summary>
    Dim ListaSIDPostazioni As SortedList
    ''' <summary>
    ''' Form-wide organization, used for every move and every row description; the origin lookup
    ''' instead uses each list entry's own SIDOrganizzazione.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    ''' <summary>
    ''' Destination GUIDs and reason shared by the whole batch; each SPPostazioneSposta call
    ''' receives them unchanged.
    ''' </summary>
    Dim SIDAreaDestinazioneComune As Guid
    Dim SIDSitoDestinazioneComune As Guid
    Dim SIDBuildingDestinazioneComune As Guid
    Dim SIDPianoDestinazioneComune As Guid
    Dim SIDRoomDestinazioneComune As Guid
    Dim CausaleTrasferimentoComune As String = ""

    ''' <summary>
    ''' Recreated each time AggiungiTestataTabellaMessaggi runs; rows find their cells through the
    ''' two column-name constants below, not through these fields.
    ''' </summary>
    Dim ColonnaDescrizioneOggetto As DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneOperazione As DataGridViewImageAndTextColumn
    Private Const NOME_COLONNA_OGGETTO As String = "ColonnaOggetto"
    Private Const NOME_COLONNA_MESSAGGIO As String = "ColonnaMessaggio"

    ''' <summary>
    ''' Progress bar belonging to the caller; Load shows it, sets it once per entry and hides it at
    ''' the end.
    ''' </summary>
    Dim ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' Holds the saved log window width and height: read in ShowDialogConDati, written back in the
    ''' FormClosing handler.
    ''' </summary>
    Dim ChiaviRegistro_internal As New ChiaviRegistro

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Entry point for callers: every argument is copied into fields before ShowDialog, because the
    ''' Load handler runs inside ShowDialog and reads them. Showing the form any other way would run
    ''' Load with these fields still at their defaults. The list and progress bar are kept as
    ''' references, so the bar the caller passed is the one that moves.
    ''' </summary>
    Friend Sub ShowDialogConDati(ByVal Server As String,
                                 ByVal DataBase As String,
                                 ByVal ConnTimeOut As Short,
                                 ByVal VersioneDB As Version,
                                 ByRef ListaPostazioni As SortedList,
                                 ByVal Organizzazione As Guid,
                                 ByVal AreaDestinazione As Guid,
                                 ByVal SitoDestinazione As Guid,
                                 ByVal BuildingDestinazione As Guid,
                                 ByVal PianoDestinazione As Guid,
                                 ByVal RoomDestinazione As Guid,
                                 ByVal CausaleTrasferimento As String,
                                 ByRef ProgressBarCaricamento As ProgressBar)

        ' Restores the saved window size before the dialog opens.
        Me.Width = ChiaviRegistro_internal.FinestraLog_Width
        Me.Height = ChiaviRegistro_internal.FinestraLog_Height

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB

        ListaSIDPostazioni = ListaPostazioni
        SIDOrganizzazione = Organizzazione
        SIDAreaDestinazioneComune = AreaDestinazione
        SIDSitoDestinazioneComune = SitoDestinazione
        SIDBuildingDestinazioneComune = BuildingDestinazione
        SIDPianoDestinazioneComune = PianoDestinazione
        SIDRoomDestinazioneComune = RoomDestinazione
        CausaleTrasferimentoComune = CausaleTrasferimento

        ProgressBarCaricamentoDati = ProgressBarCaricamento

        ' Blocks until the dialog closes; the whole batch runs in Load, before the window first
        ' appears.
        ShowDialog()

        ' Runs only after ShowDialog has returned.
        ButtonChiudi.Select()

    End Sub

    ''' <summary>
    ''' Reads the five location GUIDs of one entry from Postazioni, matching both organization and
    ''' entry GUID. Returns False only when opening the connection or running the query throws, with
    ''' the exception text in DescrizioneErroreSQL. A missing row still returns True, with all five
    ''' outputs set to GUID_NULLO, so the caller goes on with those values as origin.
    ''' </summary>
    Public Function RecuperaValoriProvenienzaSingolaPostazione(ByVal Organizzazione As Guid,
                                                               ByRef Area As Guid,
                                                               ByRef Sito As Guid,
                                                               ByRef Building As Guid,
                                                               ByRef Piano As Guid,
                                                               ByRef Room As Guid,
                                                               ByVal SIDPostazione As Guid,
                                                               ByRef DescrizioneErroreSQL As String) As Boolean

        RecuperaValoriProvenienzaSingolaPostazione = False

        ' Cleared first so a successful call hands back an empty message.
        DescrizioneErroreSQL = ""

        Dim SPErrore As Boolean

        ' Only StringaConnessione is used from this instance.
        Dim SPLocale As New SP(ConnectionTimeOut)
        Dim ConnessioneInterrogazione As New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer,
                                                                                                  NomeDataBase))

        Try
            ' If Open throws, the query is skipped and the five ByRef outputs keep whatever values
            ' the caller passed in.
            ConnessioneInterrogazione.Open()
        Catch exc As Exception
            SPErrore = True
            DescrizioneErroreSQL = exc.Message
        End Try

        If SPErrore = False Then
            '
            ' ...dichiaro la variabile stringa che conterrà la sequenza di comando SQL...
            Dim SelectCommand As String

            ' ...il comando SQL...
            SelectCommand = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
            SelectCommand = SelectCommand & " from Postazioni"
            SelectCommand = SelectCommand & " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectCommand = SelectCommand & "   and SIDPostazione = @SIDPostazione"

            ' ...inizializzo l'oggetto SqlCommand che conterrà l'oggetto Command...
            Dim CommandInterrogazione As New SqlClient.SqlCommand(SelectCommand, ConnessioneInterrogazione)
            ' Both GUIDs reach the query as parameters rather than as text inside the command
            ' string.
            CommandInterrogazione.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CommandInterrogazione.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            Dim DataReaderInterrogazione As SqlDataReader

            Try
                DataReaderInterrogazione = CommandInterrogazione.ExecuteReader()
            Catch exc As Exception
                DescrizioneErroreSQL = exc.Message
                SPErrore = True
            End Try

            If SPErrore = False Then

                With DataReaderInterrogazione

                    ' Only the first row is read; any further matches are ignored.
                    If .HasRows = True Then

                        .Read()
                        ' Column order must stay SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,
                        ' and each column must be a non-null uniqueidentifier for GetGuid to
                        ' succeed.
                        Area = .GetGuid(0)
                        Sito = .GetGuid(1)
                        Building = .GetGuid(2)
                        Piano = .GetGuid(3)
                        Room = .GetGuid(4)

                    Else

                        Area = GUID_NULLO
                        Sito = GUID_NULLO
                        Building = GUID_NULLO
                        Piano = GUID_NULLO
                        Room = GUID_NULLO

                    End If

                    ' The reader is closed before the connection is closed below.
                    .Close()

                End With

            Else

                ' Query failure: the outputs are reset so the caller never receives a partial
                ' location.
                Area = GUID_NULLO
                Sito = GUID_NULLO
                Building = GUID_NULLO
                Piano = GUID_NULLO
                Room = GUID_NULLO

            End If

            ConnessioneInterrogazione.Close()

        End If

        ' The result mirrors SPErrore: True whenever both Open and ExecuteReader succeeded,
        ' whatever the row count.
        If SPErrore = True Then

            RecuperaValoriProvenienzaSingolaPostazione = False

        Else

            RecuperaValoriProvenienzaSingolaPostazione = True

        End If


    End Function

    ''' <summary>
    ''' Saves the current size on every close, through ButtonChiudi or the window's own close box,
    ''' so the next ShowDialogConDati reopens at that size.
    ''' </summary>
    Private Sub FormTrasferimentiPostazioniMultipleLog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height

    End Sub

    ''' <summary>
    ''' Does the whole batch synchronously on the UI thread: it builds the columns, then for each
    ''' entry looks up the origin, calls SPPostazioneSposta and appends one row. Example: a list of
    ''' three entries gives a progress maximum of 2, values 0, 1 and 2, and three rows for keys "0",
    ''' "1" and "2" in that order.
    ''' </summary>
    Private Sub FormTrasferimentiPostazioniMultipleLog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' One instance serves every call in the loop; its ErroreProcedura and DescrizioneErrore
        ' are read back after each SPPostazioneSposta.
        Dim SPLocale As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        Dim PuntatoreAOggettoPostazione As PuntatoreOggettoPostazione
        Dim SIDPostazione As Guid
        Dim AreaProvenienza, SitoProvenienza, BuildingProvenienza, PianoProvenienza, RoomProvenienza As Guid
        Dim RigaConErrore As Boolean = False
        Dim StringaOperazioneEseguita As String = ""

        ' Tab order: grid first, then the close button.
        Dim IndiceTab As Integer = 0

        GlobalizzaControlli()


        GrigliaDatiVB.TabIndex = IndiceTab
        IndiceTab = IndiceTab + 1
        ButtonChiudi.TabIndex = IndiceTab

        ' Columns must exist before any AggiungiRigaTabellaMessaggi call, because rows look their
        ' cells up by column name.
        AggiungiTestataTabellaMessaggi()

        ' Maximum is Count - 1 because Value is set to the zero-based counter; with 4 entries
        ' Value runs 0 to 3 and the bar ends full.
        ProgressBarCaricamentoDati.Maximum = ListaSIDPostazioni.Count - 1
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = True

        For ContatorePostazioni As Integer = 0 To ListaSIDPostazioni.Count - 1

            ' Reset for each entry so an earlier failure does not mark later rows as errors.
            RigaConErrore = False

            ' Fetched by string key: entry ten uses key "10". SortedList orders string keys so
            ' that "10" comes before "2", but the numeric counter fixes the processing order.
            PuntatoreAOggettoPostazione = CType(ListaSIDPostazioni(ContatorePostazioni.ToString), PuntatoreOggettoPostazione)
            ' This GUID feeds the origin lookup, the move call and the log row. The lookup below
            ' passes the pointer's own organization, while the move and the row description use
            ' the form-wide SIDOrganizzazione.
            SIDPostazione = PuntatoreAOggettoPostazione.SIDPostazione
            '
            ' ...se riesco a leggere i dati dei valori di provenienza della singola
            ' postazione, cerco di spostare la postazione dall'allocazione attuale
            ' all'allocazione specificata...
            If Me.RecuperaValoriProvenienzaSingolaPostazione(PuntatoreAOggettoPostazione.SIDOrganizzazione,
                                                             AreaProvenienza,
                                                             SitoProvenienza,
                                                             BuildingProvenienza,
                                                             PianoProvenienza,
                                                             RoomProvenienza,
                                                             SIDPostazione,
                                                             StringaOperazioneEseguita) = True Then
                '
                ' ...sposto la postazione in questione...
                SPLocale.SPPostazioneSposta(NomeServer,
                                            NomeDataBase,
                                            False,
                                            SIDOrganizzazione,
                                            AreaProvenienza,
                                            SitoProvenienza,
                                            BuildingProvenienza,
                                            PianoProvenienza,
                                            RoomProvenienza,
                                            SIDAreaDestinazioneComune,
                                            SIDSitoDestinazioneComune,
                                            SIDBuildingDestinazioneComune,
                                            SIDPianoDestinazioneComune,
                                            SIDRoomDestinazioneComune,
                                            SIDPostazione,
                                            CausaleTrasferimentoComune)
                ' The row text comes from the outcome: the error description reported by SPLocale,
                ' or the localized success message.
                If SPLocale.ErroreProcedura = True Then

                    RigaConErrore = True
                    StringaOperazioneEseguita = SPLocale.DescrizioneErrore

                Else

                    RigaConErrore = False
                    StringaOperazioneEseguita = My.Resources.Comando_eseguito_correttamente

                End If

            Else
                '
                ' ...non sono riuscito a recuperare i dati allocativi della postazione...
                ' ...segnalo errore nel log...
                RigaConErrore = True

            End If

            ' Value follows the zero-based counter, matching the Maximum set before the loop.
            ProgressBarCaricamentoDati.Value = ContatorePostazioni

            ' When the origin lookup failed, StringaOperazioneEseguita already holds the exception
            ' text written through the ByRef argument, so the error row shows that message.
            If RigaConErrore = False Then

                AggiungiRigaTabellaMessaggi(SIDPostazione,
                                            TipoRigaLog.RIGA_INFO,
                                            StringaOperazioneEseguita)

            Else

                AggiungiRigaTabellaMessaggi(SIDPostazione,
                                            TipoRigaLog.RIGA_ERRORE,
                                            StringaOperazioneEseguita)

            End If

        Next ContatorePostazioni

        ' Hidden once every entry has been handled; the dialog then appears with the complete log.
        ProgressBarCaricamentoDati.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the window title from the localized resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Log_trasferimenti_multipli_di_postazioni

    End Sub

    ''' <summary>
    ''' Rebuilds both columns from scratch. Existing columns are cleared first, so calling it twice
    ''' still leaves exactly two. Both columns hold an image plus text and sort automatically when
    ''' their header is clicked.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()

        ColonnaDescrizioneOggetto = New DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione = New DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ' ...descrizione oggetto...
        ColonnaDescrizioneOggetto.ValueType = "".GetType
        ' FontStyle.Regular is zero, so the OR keeps the grid font's own style; the column gets
        ' its own new Font built from the grid font.
        ColonnaDescrizioneOggetto.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOggetto.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto.HeaderText = My.Resources.Oggetto
        ' AggiungiRigaTabellaMessaggi finds this column by this name, so the constant and the
        ' lookup must stay in step.
        ColonnaDescrizioneOggetto.Name = NOME_COLONNA_OGGETTO
        ColonnaDescrizioneOggetto.Visible = True
        ColonnaDescrizioneOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto)

        ' ...descrizione messaggio...
        ColonnaDescrizioneOperazione.ValueType = "".GetType
        ColonnaDescrizioneOperazione.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione.Name = NOME_COLONNA_MESSAGGIO
        ColonnaDescrizioneOperazione.Visible = True
        ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic

        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)


    End Sub

    ''' <summary>
    ''' Appends one log row. The first cell shows the entry's icon and description, fetched with the
    ''' lookup that matches VersioneDataBase. The second cell shows the message with an icon and
    ''' colour set by TipoMessaggio. Each call opens its own connection for the description and
    ''' creates a new Icone instance.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal SIDPostazione As Guid,
                                            ByVal TipoMessaggio As TipoRigaLog,
                                            ByVal StringaMessaggio As String)

        Dim DescrizionePostazione As String = ""
        Dim Contenitore As Boolean = False
        Dim Cella As DataGridViewImageAndTextCell
        Dim CellaMessaggio As DataGridViewImageAndTextCell
        Dim NumeroRigaInserita As Integer
        Dim TipoPostazione As Guid = GUID_NULLO

        ' Fresh icon source for this row; each image is taken from its ImageListDinamica by one of
        ' the constants or codes it exposes.
        Dim IconeHardwareDinamicheLocale As New Icone

        ' ...inserisco la riga, generando il relativo indice di puntamento...
        NumeroRigaInserita = GrigliaDatiVB.Rows.Add

        ' ...inizializzo la riga corrente...
        Dim RigaTabella As DataGridViewRow = GrigliaDatiVB.Rows(NumeroRigaInserita)
        '
        ' ...inserisco l'oggetto oggetto...
        Cella = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_OGGETTO).Index, NumeroRigaInserita), DataGridViewImageAndTextCell)

        ' System.Version compares component by component: a database at 2.5.0 takes the first
        ' branch, 3.0.2 the second and 3.1.0 the last.
        Select Case VersioneDataBase
            ' Oldest layout: description only. A failed lookup shows IMMAGINE_POSTAZIONE_VIETATA,
            ' with the exception text as the description.
            Case Is < New System.Version(3, 0, 1)
                If Me.LeggiDatiPostazione250(SIDOrganizzazione,
                                             SIDPostazione,
                                             DescrizionePostazione) = True Then

                    ' ...inserisco l'immagine...
                    Cella.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_POSTAZIONE)

                    ' ...inserisco la descrizione dell'oggetto...
                    Cella.Testo = DescrizionePostazione

                Else

                    ' ...inserisco l'immagine...
                    Cella.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_POSTAZIONE_VIETATA)

                    ' ...inserisco la descrizione dell'oggetto...
                    Cella.Testo = DescrizionePostazione

                End If

            ' Inclusive range 3.0.1 through 3.0.3. The container icon appears only when the lookup
            ' succeeds and Contenitore is True. A failed lookup or a missing row falls back to
            ' IMMAGINE_POSTAZIONE, with the error or not-found text as the description.
            Case New System.Version(3, 0, 1) To New System.Version(3, 0, 3)
                If Me.LeggiDatiPostazione301(SIDOrganizzazione,
                                             SIDPostazione,
                                             DescrizionePostazione,
                                             Contenitore) = True AndAlso Contenitore = True Then

                    ' ...inserisco l'immagine...
                    Cella.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_POSTAZIONE_CONTENITORE)

                Else
                    ' ...inserisco l'immagine...
                    Cella.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_POSTAZIONE)

                End If

                ' ...inserisco la descrizione dell'oggetto...
                Cella.Testo = DescrizionePostazione

            ' Newest layout: the icon comes from CodiceIconaDinamicaPerSIDTipoPostazione for the
            ' row's type GUID. A missing row still returns True, so it gets the icon for
            ' GUID_POSTAZIONE_PREDEFINITA; only a connection or query error shows
            ' IMMAGINE_POSTAZIONE_VIETATA.
            Case Else
                If Me.LeggiDatiPostazione350(SIDOrganizzazione,
                                             SIDPostazione,
                                             DescrizionePostazione,
                                             TipoPostazione) Then

                    ' ...inserisco l'immagine...
                    Cella.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer,
                                                                                                                                                                    NomeDataBase,
                                                                                                                                                                    SIDOrganizzazione,
                                                                                                                                                                    TipoPostazione))

                Else

                    ' ...inserisco l'immagine...
                    Cella.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_POSTAZIONE_VIETATA)

                End If

                ' ...inserisco la descrizione dell'oggetto...
                Cella.Testo = DescrizionePostazione


        End Select

        ' ...inserisco l'oggetto messaggio...
        CellaMessaggio = CType(GrigliaDatiVB(GrigliaDatiVB.Columns(NOME_COLONNA_MESSAGGIO).Index, NumeroRigaInserita), DataGridViewImageAndTextCell)

        ' ...inserisco l'immagine...
        Select Case TipoMessaggio

            ' Error rows are red; info and warning rows stay black and differ only by icon. A
            ' TipoMessaggio outside these three leaves the cell with no icon and its default
            ' colour.
            Case TipoRigaLog.RIGA_INFO

                CellaMessaggio.Style.ForeColor = Color.Black
                CellaMessaggio.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_LOG_INFO)

            Case TipoRigaLog.RIGA_WARNING

                CellaMessaggio.Style.ForeColor = Color.Black
                CellaMessaggio.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_LOG_WARNING)

            Case TipoRigaLog.RIGA_ERRORE

                CellaMessaggio.Style.ForeColor = Color.Red
                CellaMessaggio.Immagine = IconeHardwareDinamicheLocale.ImageListDinamica.Images.Item(IconeHardwareDinamicheLocale.IMMAGINE_LOG_ERRORE)

        End Select

        ' ...descrizione messaggio...
        CellaMessaggio.Testo = StringaMessaggio

        ' ...stile carattere in tabella...
        CellaMessaggio.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Resizes columns only while the new row lies within, or just after, the block of fully
        ' shown rows. Example: with row 0 shown first and 20 rows fully visible, rows 0 to 20
        ' trigger a resize and row 21 onward do not.
        If NumeroRigaInserita <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + _
                                    GrigliaDatiVB.DisplayedRowCount(False)) Then

            GrigliaDatiVB.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Description lookup for databases before 3.0.1. Returns False only when Open or the query
    ''' throws, and then places the exception text in DescrizionePostazione. A missing row returns
    ''' True with the localized not-found text.
    ''' </summary>
    Public Function LeggiDatiPostazione250(ByVal Organizzazione As Guid,
                                           ByVal Postazione As Guid,
                                           ByRef DescrizionePostazione As String) As Boolean

        ' ...leggo i dati per la postazione specificata...
        Dim SPLocale As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim ConnessioneInterrogazione250 As New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer,
                                                                                                     NomeDataBase))
        Dim ErroreInterrogazione As Boolean = False
        Dim DescrizioneErroreSQL As String = ""

        Try
            ConnessioneInterrogazione250.Open()
        Catch exc As Exception
            ErroreInterrogazione = True
            DescrizioneErroreSQL = exc.Message
        End Try

        If ErroreInterrogazione = False Then
            '
            ' ...dichiaro la variabile stringa che conterrà la sequenza di comando SQL...
            Dim SelectCommand As String = ""

            ' ...il comando SQL...
            SelectCommand = "Select DescrizionePostazione"
            SelectCommand = SelectCommand & " from Postazioni"
            SelectCommand = SelectCommand & " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectCommand = SelectCommand & "   and SIDPostazione = @SIDPostazione"

            ' ...inizializzo l'oggetto SqlCommand che conterrà l'oggetto Command...
            Dim CommandInterrogazione As New SqlClient.SqlCommand(SelectCommand, ConnessioneInterrogazione250)
            CommandInterrogazione.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CommandInterrogazione.Parameters.AddWithValue("@SIDPostazione", Postazione)
            Dim DataReaderInterrogazione As SqlDataReader

            Try
                DataReaderInterrogazione = CommandInterrogazione.ExecuteReader()
            Catch exc As Exception
                DescrizioneErroreSQL = exc.Message
                ErroreInterrogazione = True
            End Try

            If ErroreInterrogazione = False Then

                With DataReaderInterrogazione

                    If .HasRows = True Then

                        .Read()

                        ' Surrounding spaces are trimmed from the stored description; the column
                        ' must be non-null for GetString.
                        DescrizionePostazione = Trim(.GetString(0))

                    Else

                        DescrizionePostazione = My.Resources.La_postazione_selezionata_non_esiste

                    End If

                End With

            Else

                DescrizionePostazione = DescrizioneErroreSQL

            End If

            ConnessioneInterrogazione250.Close()

        Else

            DescrizionePostazione = DescrizioneErroreSQL

        End If

        ' True covers both the found and the not-found row; only a thrown exception yields False.
        LeggiDatiPostazione250 = Not ErroreInterrogazione

    End Function

    ''' <summary>
    ''' Same pattern as LeggiDatiPostazione250, plus the Contenitore flag. Every path other than a
    ''' found row sets Contenitore to False, so the ByRef output is assigned whatever happens.
    ''' </summary>
    Public Function LeggiDatiPostazione301(ByVal Organizzazione As Guid,
                                           ByVal Postazione As Guid,
                                           ByRef DescrizionePostazione As String,
                                           ByRef Contenitore As Boolean) As Boolean

        ' ...leggo i dati per la postazione specificata...
        Dim SPLocale As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim ConnessioneInterrogazione301 As New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer,
                                                                                                     NomeDataBase))
        Dim ErroreInterrogazione As Boolean = False
        Dim DescrizioneErroreSQL As String = ""

        Try
            ConnessioneInterrogazione301.Open()
        Catch exc As Exception
            ErroreInterrogazione = True
            DescrizioneErroreSQL = exc.Message
        End Try

        If ErroreInterrogazione = False Then
            '
            ' ...dichiaro la variabile stringa che conterrà la sequenza di comando SQL...
            Dim SelectCommand As String = ""

            ' ...il comando SQL...
            SelectCommand = "Select Contenitore, DescrizionePostazione"
            SelectCommand = SelectCommand & " from Postazioni"
            SelectCommand = SelectCommand & " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectCommand = SelectCommand & "   and SIDPostazione = @SIDPostazione"

            ' ...inizializzo l'oggetto SqlCommand che conterrà l'oggetto Command...
            Dim CommandInterrogazione As New SqlClient.SqlCommand(SelectCommand, ConnessioneInterrogazione301)
            CommandInterrogazione.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CommandInterrogazione.Parameters.AddWithValue("@SIDPostazione", Postazione)
            Dim DataReaderInterrogazione As SqlDataReader

            Try
                DataReaderInterrogazione = CommandInterrogazione.ExecuteReader()
            Catch exc As Exception
                DescrizioneErroreSQL = exc.Message
                ErroreInterrogazione = True
            End Try

            If ErroreInterrogazione = False Then

                With DataReaderInterrogazione

                    If .HasRows = True Then

                        .Read()

                        ' Column order matters: Contenitore is read as a bit at index 0, the
                        ' description at index 1.
                        Contenitore = .GetBoolean(0)
                        DescrizionePostazione = Trim(.GetString(1))

                    Else

                        Contenitore = False
                        DescrizionePostazione = My.Resources.La_postazione_selezionata_non_esiste

                    End If

                End With

            Else

                Contenitore = False
                DescrizionePostazione = DescrizioneErroreSQL

            End If

            ConnessioneInterrogazione301.Close()

        Else

            Contenitore = False
            DescrizionePostazione = DescrizioneErroreSQL

        End If

        LeggiDatiPostazione301 = Not ErroreInterrogazione

    End Function

    ''' <summary>
    ''' Same pattern, with SIDTipoPostazione in place of Contenitore. The not-found and error paths
    ''' both set TipoPostazione to ModuloInizio.GUID_POSTAZIONE_PREDEFINITA, so the output is
    ''' assigned on every path.
    ''' </summary>
    Public Function LeggiDatiPostazione350(ByVal Organizzazione As Guid,
                                           ByVal Postazione As Guid,
                                           ByRef DescrizionePostazione As String,
                                           ByRef TipoPostazione As Guid) As Boolean

        ' ...leggo i dati per la postazione specificata...
        Dim SPLocale As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim ConnessioneInterrogazione301 As New SqlClient.SqlConnection(SPLocale.StringaConnessione(NomeServer,
                                                                                                     NomeDataBase))
        Dim ErroreInterrogazione As Boolean = False
        Dim DescrizioneErroreSQL As String = ""

        Try
            ConnessioneInterrogazione301.Open()
        Catch exc As Exception
            ErroreInterrogazione = True
            DescrizioneErroreSQL = exc.Message
        End Try

        If ErroreInterrogazione = False Then
            '
            ' ...dichiaro la variabile stringa che conterrà la sequenza di comando SQL...
            Dim SelectCommand As String = ""

            ' ...il comando SQL...
            SelectCommand = "Select SIDTipoPostazione, DescrizionePostazione"
            SelectCommand = SelectCommand & " from Postazioni"
            SelectCommand = SelectCommand & " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectCommand = SelectCommand & "   and SIDPostazione = @SIDPostazione"

            ' ...inizializzo l'oggetto SqlCommand che conterrà l'oggetto Command...
            Dim CommandInterrogazione As New SqlClient.SqlCommand(SelectCommand, ConnessioneInterrogazione301)
            CommandInterrogazione.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione)
            CommandInterrogazione.Parameters.AddWithValue("@SIDPostazione", Postazione)
            Dim DataReaderInterrogazione As SqlDataReader

            Try
                DataReaderInterrogazione = CommandInterrogazione.ExecuteReader()
            Catch exc As Exception
                DescrizioneErroreSQL = exc.Message
                ErroreInterrogazione = True
            End Try

            If ErroreInterrogazione = False Then

                With DataReaderInterrogazione

                    If .HasRows = True Then

                        .Read()

                        ' The type GUID at index 0 is what AggiungiRigaTabellaMessaggi turns into
                        ' an icon code.
                        TipoPostazione = .GetGuid(0)
                        DescrizionePostazione = Trim(.GetString(1))

                    Else

                        TipoPostazione = ModuloInizio.GUID_POSTAZIONE_PREDEFINITA
                        DescrizionePostazione = My.Resources.La_postazione_selezionata_non_esiste

                    End If

                End With

            Else

                TipoPostazione = ModuloInizio.GUID_POSTAZIONE_PREDEFINITA
                DescrizionePostazione = DescrizioneErroreSQL

            End If

            ConnessioneInterrogazione301.Close()

        Else

            TipoPostazione = ModuloInizio.GUID_POSTAZIONE_PREDEFINITA
            DescrizionePostazione = DescrizioneErroreSQL

        End If

        LeggiDatiPostazione350 = Not ErroreInterrogazione

    End Function

    ''' <summary>
    ''' Close raises FormClosing, whose handler stores the window size.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        Me.Close()

    End Sub


End Class

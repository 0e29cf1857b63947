' Shows a modal log window that moves a list of hardware items to one common destination and
' writes one grid row per item with the outcome. ShowDialogConDati stores server, database,
' organization, destination, reason and the caller's progress bar in fields, then opens the
' dialog. The Load handler walks the list. For each item it finds the current location with
' RecuperaValoriProvenienzaSingoloOggetto, passes source and destination to SPHardwareSposta, and
' adds an info or error row through AggiungiRigaTabellaMessaggi. The window size is read from the
' registry on first setup and written back on close.
Imports System.Data.SqlClient

Public Class FormTrasferimentiHardwareMultipliLog350

#Region "DICHIARAZIONI"
    ' ******************************************************************************************************************************
    ' DICHIARAZIONI
    ' **************************************************************************************************************************** 
    Private SwFinestraInizializzata_internal As Boolean = False   ' LA MASCHERA E' APERTA

    ''' <summary>
    ''' Server and database names are fixed by the first InizializzaFinestra call and reused by
    ''' every database access the form makes: the location lookups, the move procedure and the icon
    ''' calls.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""

    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' Holds the same List object the caller passes to ShowDialogConDati, not a copy, and Load
    ''' reads it by index.
    ''' </summary>
    Private ListaSIDHardware_internal As List(Of Guid)
    Private CausaleTrasferimentoComune_internal As String = ""

    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' Destination shared by every hardware item in the list. Each item's source is looked up
    ''' separately, but all of them are moved to these Area, Sito, Building, Piano, Room and
    ''' Postazione ids.
    ''' </summary>
    Private SIDAreaDestinazioneComune_internal As Guid
    Private SIDSitoDestinazioneComune_internal As Guid
    Private SIDBuildingDestinazioneComune_internal As Guid
    Private SIDPianoDestinazioneComune_internal As Guid
    Private SIDRoomDestinazioneComune_internal As Guid
    Private SIDPostazioneDestinazioneComune_internal As Guid

    Private ColonnaDescrizioneOggetto_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOperazione_internal As LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Progress bar belonging to the caller. Load shows it, drives it by item index and hides it
    ''' again once the loop ends.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar

    ' CLASSE DI GESTIONE STORED PROCEDURE
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    ' CLASSE PER LA GESTIONE DELLE ICONE
    Private Icone_internal As LanleRix.IconeHardware.Icone

    ' CLASSE PER LA GESTIONE DEI REGISTRY
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

#End Region

#Region "PROPRIETA'"
    ' ******************************************************************************************************************************
    ' PROPRIETA'
    ' **************************************************************************************************************************** 

#End Region

#Region "PROCEDURE E FUNZIONI PRIVATE"
    ' ******************************************************************************************************************************
    ' PROCEDURE E FUNZIONI PRIVATE
    ' **************************************************************************************************************************** 
    Private Sub InizializzaFinestra(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Short)
        ' The flag makes the setup run once per form instance. A second ShowDialogConDati on the
        ' same instance keeps the server, database, timeout and helper objects from the first
        ' call.
        If SwFinestraInizializzata_internal = False Then
            SwFinestraInizializzata_internal = True

            ' ChiaviRegistro_internal is created only here and FormClosing writes through it, so
            ' the form has to be opened via ShowDialogConDati.
            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro

            ' Leggo le dimensioni della finestra dal registry
            Me.Width = ChiaviRegistro_internal.FinestraLog_Width
            Me.Height = ChiaviRegistro_internal.FinestraLog_Height

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase

            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The stored procedure helper receives only the timeout here. Server and database are
            ' passed again to each of its calls.
            LogiXSP_internal = New StoredProcedures.SP(ConnectionTimeOut)
            Icone_internal = New IconeHardware.Icone
        End If
    End Sub
#End Region

#Region "PROCEDURE E FUNZIONI INTERNE"
    ' ******************************************************************************************************************************
    ' PROCEDURE E FUNZIONI INTERNE
    ' **************************************************************************************************************************** 
    Friend Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDataBase As String, _
                                 ByVal ConnectionTimeOut As Short, _
                                 ByRef ListaHardware As List(Of Guid), _
                                 ByVal Organizzazione As Guid, _
                                 ByVal AreaDestinazioneComune As Guid, _
                                 ByVal SitoDestinazioneComune As Guid, _
                                 ByVal BuildingDestinazioneComune As Guid, _
                                 ByVal PianoDestinazioneComune As Guid, _
                                 ByVal RoomDestinazioneComune As Guid, _
                                 ByVal PostazioneDestinazioneComune As Guid, _
                                 ByVal CausaleTrasferimentoComune As String, _
                                 ByRef ProgressBarCaricamentoDati As ProgressBar)
        ' INIZIALIZZAZIONE DELLA FINESTRA
        InizializzaFinestra(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' LISTA DEI SID DEGLI HARWARE DA LOGGARE
        ListaSIDHardware_internal = ListaHardware

        SIDOrganizzazione_internal = Organizzazione
        SIDAreaDestinazioneComune_internal = AreaDestinazioneComune
        SIDSitoDestinazioneComune_internal = SitoDestinazioneComune
        SIDBuildingDestinazioneComune_internal = BuildingDestinazioneComune
        SIDPianoDestinazioneComune_internal = PianoDestinazioneComune
        SIDRoomDestinazioneComune_internal = RoomDestinazioneComune
        SIDPostazioneDestinazioneComune_internal = PostazioneDestinazioneComune

        CausaleTrasferimentoComune_internal = CausaleTrasferimentoComune
        ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati

        ' Everything assigned above must be set before this call, because Load reads those fields
        ' and runs all the transfers while ShowDialog is starting.
        ' IMPOSTO L'ATTENZIONE
        Me.ActiveControl = Me.ButtonChiudi

        ' Load has run every transfer and filled the grid before the window can be used.
        ' ShowDialog then blocks until the window is closed.
        ShowDialog()

    End Sub
    ''' <summary>
    ''' Finds where one hardware item currently is by joining its Hardware row to its Postazioni row
    ''' on organization and workstation. Returns False only when opening the connection or running
    ''' the query throws, and then puts the exception text in DescrizioneErroreSQL. A query that
    ''' finds no row still returns True, with all six outputs set to ModuloInizio.GUID_NULLO.
    ''' </summary>
    Public Function RecuperaValoriProvenienzaSingoloOggetto(ByRef Area As Guid, _
                                                            ByRef Sito As Guid, _
                                                            ByRef Building As Guid, _
                                                            ByRef Piano As Guid, _
                                                            ByRef Room As Guid, _
                                                            ByRef Postazione As Guid, _
                                                            ByVal SIDHardware As Guid, _
                                                            ByRef DescrizioneErroreSQL As String) As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean = False
        Dim Query As String

        ' Cleared on entry, so a message left over from a previous item is never carried through a
        ' successful call.
        DescrizioneErroreSQL = ""

        ' Apro la connessione
        Connessione = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' Verifico apertura della connessione
        Try
            Connessione.Open()
        Catch ex As Exception
            ' When Open fails, the six ByRef outputs are left as the caller passed them and the
            ' method returns False.
            Errore = True
            DescrizioneErroreSQL = ex.Message
        End Try

        If Errore = False Then
            ' RECUPERO DEI VALORI DI PROVENIENZA

            Query = "Select Postazioni.SIDArea, Postazioni.SIDSito, Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom, Postazioni.SIDPostazione"
            Query &= " from Hardware"
            Query &= " inner join Postazioni"
            Query &= "   on Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            Query &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione"
            Query &= " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and Hardware.SIDHardware = @SIDHardware"

            ' Both ids are sent as query parameters. The organization comes from the field set by
            ' ShowDialogConDati.
            Comando = New SqlCommand(Query, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
            ' Provo ad eseguire la query
            Try
                DataReader = Comando.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErroreSQL = ex.Message
            End Try

            If Errore = False Then
                With DataReader

                    If .HasRows = True Then
                        ' Only the first row is read, and any further matches are ignored. GetGuid
                        ' expects non-null uniqueidentifier values in all six Postazioni columns.
                        DataReader.Read()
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

                    ' The reader is closed before the connection. After a successful Open the
                    ' connection is closed on both the query-success and the query-failure paths.
                    .Close()
                End With
            Else
                ' When the query fails, the outputs are reset to GUID_NULLO so they hold no value
                ' from an earlier item. Load ignores them when False is returned.
                Area = ModuloInizio.GUID_NULLO
                Sito = ModuloInizio.GUID_NULLO
                Building = ModuloInizio.GUID_NULLO
                Piano = ModuloInizio.GUID_NULLO
                Room = ModuloInizio.GUID_NULLO
                Postazione = ModuloInizio.GUID_NULLO
            End If
            Connessione.Close()
        End If

        If Errore = True Then
            Return False
        Else
            Return True
        End If
    End Function

#End Region

#Region "GESTIONE EVENTI FINESTRA"

    ''' <summary>
    ''' Runs on every close, whether through ButtonChiudi or the window frame. It stores the size
    ''' that InizializzaFinestra reads the next time the form is set up.
    ''' </summary>
    Private Sub FormTrasferimentiHardwareMultipliLog_FormClosing(ByVal sender As Object, _
                                                                 ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                                                 Handles Me.FormClosing
        ' Salvo le dimensioni della finestra nel registry
        ChiaviRegistro_internal.FinestraLog_Width = Me.Width
        ChiaviRegistro_internal.FinestraLog_Height = Me.Height

    End Sub
    Private Sub FormNuovaChiamataMultiplaLog_Resize(ByVal sender As Object, _
                                                    ByVal e As System.EventArgs) _
                                                    Handles Me.Resize
        ' Keeps the grid's height equal to the Top of the right-hand panel. With the grid at the
        ' form's top edge, the grid then stops where the panel starts.
        GrigliaDatiVB.Height = FlowLayoutPanelDestra.Top
    End Sub

    Private Sub FormLogTrasferimentiHardwareMultipli_Load(ByVal sender As Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles MyBase.Load

        Dim IndiceOggetti As Integer
        Dim Oggetto As Guid

        Dim Area As Guid, Sito As Guid, Building As Guid
        Dim Piano As Guid, Room As Guid
        Dim Postazione As Guid

        Dim Errore As Boolean = False
        Dim DescrizioneErroreSQL As String = ""

        GlobalizzaControlli()

        ' Imposto l'ordine di tabulazione
        Dim OrdineTabulazione As Integer = 0

        ' Grid first, close button second. ShowDialogConDati has already made ButtonChiudi the
        ' active control.
        GrigliaDatiVB.TabIndex = OrdineTabulazione
        OrdineTabulazione += 1
        ButtonChiudi.TabIndex = OrdineTabulazione

        ' ADDIZIONO LA TESTATA ALLA TABELLA DEI MESSAGGI
        AggiungiTestataTabellaMessaggi()

        ' Setto la barra di progresso
        ProgressBarCaricamentoDati_internal.Maximum = Math.Max(0, ListaSIDHardware_internal.Count - 1)
        ' The Maximum set just above is the last index, not the count, because Value is set to the
        ' loop index. With 5 items Maximum is 4 and Value runs from 0 to 4, so the bar reaches its
        ' end on the last item. Math.Max keeps Maximum at 0 for an empty list, and the loop then
        ' runs zero times.
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = True

        For IndiceOggetti = 0 To ListaSIDHardware_internal.Count - 1
            ' di norma non ho errori
            Errore = False

            ' Ricavo il SID Hardware da trasferire
            Oggetto = ListaSIDHardware_internal.Item(IndiceOggetti)

            ' A failed lookup skips the move and logs the SQL error text the lookup returned. A
            ' lookup that found no row still calls the move, with every source id set to
            ' GUID_NULLO.
            If RecuperaValoriProvenienzaSingoloOggetto(Area, Sito, Building, Piano, Room, Postazione, Oggetto, DescrizioneErroreSQL) = True Then
                ' The source comes from the lookup and the destination and reason from the common
                ' fields. The procedure reports its outcome through ErroreProcedura and
                ' DescrizioneErrore, not a return value.
                LogiXSP_internal.SPHardwareSposta(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione_internal, Area, Sito, Building, Piano, Room, Postazione, SIDAreaDestinazioneComune_internal, SIDSitoDestinazioneComune_internal, SIDBuildingDestinazioneComune_internal, SIDPianoDestinazioneComune_internal, SIDRoomDestinazioneComune_internal, SIDPostazioneDestinazioneComune_internal, Oggetto, CausaleTrasferimentoComune_internal, False)

                If LogiXSP_internal.ErroreProcedura = True Then
                    Errore = True
                    DescrizioneErroreSQL = LogiXSP_internal.DescrizioneErrore
                Else
                    Errore = False
                    ' On success the log row shows a fixed resource text instead of an SQL
                    ' message.
                    DescrizioneErroreSQL = My.Resources.Comando_eseguito_correttamente
                End If
            Else
                Errore = True
            End If

            ' Incremento la barra dello stato avanzamento
            ProgressBarCaricamentoDati_internal.Value = IndiceOggetti

            ' AGGIUNGO IL MESSAGGIO IN TABELLA
            If Errore = False Then
                ' Non ci sono errori - messaggio di log_informazione
                AggiungiRigaTabellaMessaggi(Oggetto, TipoRigaLog.RIGA_INFO, DescrizioneErroreSQL)
            Else
                ' Ci sono errori - messaggio di log_Errore
                AggiungiRigaTabellaMessaggi(Oggetto, TipoRigaLog.RIGA_ERRORE, DescrizioneErroreSQL)
            End If
        Next

        ' NASCONDO LA BARRA DI PROGRESSO
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

    ''' <summary>
    ''' Sets the window caption and button text from resources. Load calls it first, so the texts
    ''' are in place before the window appears.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Log_trasferimenti_multipli_di_oggetti

        ButtonChiudi.Text = My.Resources.Chiudi_finestra

    End Sub
#End Region

#Region "PROCEDURE E FUNZIONI NELLA TABELLA MESSAGGI"
    ''' <summary>
    ''' Rebuilds both columns from scratch. Existing columns are cleared and new
    ''' DataGridViewImageAndTextColumn objects are created, which is why AggiungiRigaTabellaMessaggi
    ''' can cast their cells to DataGridViewImageAndTextCell. The names ColonnaOggetto and
    ''' ColonnaMessaggio are the keys that method uses to find the columns, so renaming them breaks
    ''' row insertion.
    ''' </summary>
    Public Sub AggiungiTestataTabellaMessaggi()
        ColonnaDescrizioneOggetto_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
        ColonnaDescrizioneOperazione_internal = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

        GrigliaDatiVB.Columns.Clear()

        ColonnaDescrizioneOggetto_internal.ValueType = New [String]("").GetType
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOggetto_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOggetto_internal.HeaderText = My.Resources.Oggetto
        ColonnaDescrizioneOggetto_internal.Name = "ColonnaOggetto"
        ColonnaDescrizioneOggetto_internal.Visible = True
        ColonnaDescrizioneOggetto_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sort lets the user reorder the log rows by clicking a column header.
        ColonnaDescrizioneOggetto_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto_internal)

        ColonnaDescrizioneOperazione_internal.ValueType = New [String]("").GetType
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneOperazione_internal.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneOperazione_internal.HeaderText = My.Resources.Messaggio
        ColonnaDescrizioneOperazione_internal.Name = "ColonnaMessaggio"
        ColonnaDescrizioneOperazione_internal.Visible = True
        ColonnaDescrizioneOperazione_internal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOperazione_internal.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione_internal)

    End Sub
    ''' <summary>
    ''' Appends one log row. The first cell shows the hardware's icon and description. The second
    ''' shows an outcome image and the message, coloured by TipoMessaggio.
    ''' </summary>
    Private Sub AggiungiRigaTabellaMessaggi(ByVal SIDHardware As Guid, _
                                            ByVal TipoMessaggio As TipoRigaLog, _
                                            ByVal StringaMessaggio As String)
        Dim NumeroRiga As Integer
        Dim Riga As DataGridViewRow
        Dim CellaGriglia As LanleRix.ImageControls.DataGridViewImageAndTextCell

        NumeroRiga = GrigliaDatiVB.Rows.Add()
        Riga = GrigliaDatiVB.Rows(NumeroRiga)

        ' Inserisco i dati dell'oggetto per la colonna 0
        Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, _
                                                                     NomeDataBase_internal, _
                                                                     SIDOrganizzazione_internal, _
                                                                     SIDHardware)

        ' The text for this cell is read from StringaHardwareCorrente after the
        ' GeneraStringaEstesaDescrizioneOggettoHardware call above for the same SIDHardware. Keep
        ' that call before the assignment of Testo.
        CellaGriglia = CType(GrigliaDatiVB(GrigliaDatiVB.Columns("ColonnaOggetto").Index, NumeroRiga), _
                             LanleRix.ImageControls.DataGridViewImageAndTextCell)
        ' The image index comes from CodiceIconaDinamicaPerSIDHardware for this hardware id and
        ' selects an entry in ImageListDinamica.
        CellaGriglia.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, SIDHardware))
        CellaGriglia.Testo = Icone_internal.StringaHardwareCorrente

        CellaGriglia = CType(GrigliaDatiVB(GrigliaDatiVB.Columns("ColonnaMessaggio").Index, NumeroRiga), _
                             LanleRix.ImageControls.DataGridViewImageAndTextCell)

        ' Load only passes RIGA_INFO or RIGA_ERRORE. Errors get red text and the other two types
        ' get black. A value that matches no case leaves the cell's default colour and sets no
        ' image.
        Select Case TipoMessaggio
            Case TipoRigaLog.RIGA_INFO
                CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                CellaGriglia.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_INFO)
            Case TipoRigaLog.RIGA_WARNING
                CellaGriglia.Style.ForeColor = System.Drawing.Color.Black
                CellaGriglia.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_WARNING)
            Case TipoRigaLog.RIGA_ERRORE
                CellaGriglia.Style.ForeColor = System.Drawing.Color.Red
                CellaGriglia.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_LOG_ERRORE)
        End Select

        CellaGriglia.Testo = StringaMessaggio

        CellaGriglia.Style.Font = New Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        ' Columns are resized only when the new row falls within, or just past, the visible area.
        ' For example, with the view starting at row 0 and 10 rows fully shown, rows 0 to 10
        ' trigger a resize and rows from 11 onward do not.
        If NumeroRiga <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
            GrigliaDatiVB.AutoResizeColumns()
        End If

    End Sub
#End Region

#Region "CONTROLLI BOTTONIERA"
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                   Handles ButtonChiudi.Click
        ' Closing raises FormClosing, which saves the window size, and ends the ShowDialog call in
        ' ShowDialogConDati.
        Me.Close()
    End Sub
#End Region


End Class

' Moves a batch of workstations to one shared destination location and shows the outcome of each
' move in a modal two-column log grid. The caller passes the connection settings, the workstation
' list and the destination identifiers to ShowDialogConDati, which stores them in fields before
' showing the form; the Load handler then does all the work. For each entry, Load reads the
' workstation's current Area, Sito, Building, Piano and Room from the Postazioni table and calls
' SPPostazioneSposta with that origin and the common destination. It then appends an info or error
' row, and each row queries the table again through IsContainer for the description and the icon.
' The window size is restored from ChiaviRegistro before showing and written back on closing.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.Registry

Public Class FormTrasferimentiPostazioniMultipleLog250
  ''' <summary>
  ''' All-zero Guid that RecuperaValoriProvenienzaSingolaPostazione writes to all five location
  ''' outputs when no row is found or the query fails.
  ''' </summary>
  Private GUID_NULLO As Guid = New Guid("00000000-0000-0000-0000-000000000000")

  Private NomeServer As String = ""
  Private NomeDataBase As String = ""
  Private ConnectionTimeOut As Int16

  Private VersioneDataBase As Version

  ''' <summary>
  ''' Load fetches entries with Item(Contatore.ToString), so the keys must be the strings "0", "1",
  ''' … up to Count-1, each holding a PuntatoreOggettoPostazione.
  ''' </summary>
  Private ListaSIDPostazioni As SortedList

  ''' <summary>
  ''' The organization passed to SPPostazioneSposta and to IsContainer; the origin lookup instead
  ''' uses each list entry's own SIDOrganizzazione.
  ''' </summary>
  Private SIDOrganizzazione As Guid
  ''' <summary>
  ''' These five destination identifiers are the same for every workstation in the batch.
  ''' </summary>
  Private SIDAreaDestinazioneComune As Guid
  Private SIDSitoDestinazioneComune As Guid
  Private SIDBuildingDestinazioneComune As Guid
  Private SIDPianoDestinazioneComune As Guid
  Private SIDRoomDestinazioneComune As Guid


  ''' <summary>
  ''' Created and added to the grid by AggiungiTestataTabellaMessaggi; rows are later located
  ''' through the column names, not through these references.
  ''' </summary>
  Private ColonnaDescrizioneOggetto As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  Private ColonnaDescrizioneOperazione As LanleRix.ImageControls.DataGridViewImageAndTextColumn
  ''' <summary>
  ''' Progress bar owned by the caller; Load shows it, advances it once per workstation and hides it
  ''' again at the end.
  ''' </summary>
  Private ProgressBarCaricamentoDati As ProgressBar

  ''' <summary>
  ''' Holds the persisted log-window width and height, read in ShowDialogConDati and written in
  ''' FormClosing.
  ''' </summary>
  Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro

  ''' <summary>
  ''' Entry point for this dialog: Load reads every field set here, so calling ShowDialog directly
  ''' would run the transfers with empty server, list and destinations.
  ''' </summary>
  Friend Sub ShowDialogConDati(ByVal Server As String, _
                               ByVal DataBase As String, _
                               ByVal ConnTimeOut As Int16, _
                               ByVal VersioneDB As Version, _
                               ByRef ListaPostazioni As SortedList, _
                               ByVal Organizzazione As Guid, _
                               ByVal AreaDestinazione As Guid, _
                               ByVal SitoDestinazione As Guid, _
                               ByVal BuildingDestinazione As Guid, _
                               ByVal PianoDestinazione As Guid, _
                               ByVal RoomDestinazione As Guid, _
                               ByRef ProgressBarCaricamento As ProgressBar)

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
    ProgressBarCaricamentoDati = ProgressBarCaricamento

    ' Blocks until the user closes the dialog; the Load handler, and therefore the whole batch of
    ' transfers, runs inside this call.
    Me.ShowDialog()

    ButtonChiudi.Select()
  End Sub

#Region "Funzioni di servizio"

  ''' <summary>
  ''' Opens its own connection and reads the five location identifiers of one workstation. Returns
  ''' True on success, including when no row matches, in which case all five outputs become
  ''' GUID_NULLO. Returns False with the exception text in DescrizioneErroreSQL when the open or the
  ''' query fails. If the open itself fails, the ByRef outputs are left untouched.
  ''' </summary>
  Public Function RecuperaValoriProvenienzaSingolaPostazione(ByVal Organizzazione As Guid, _
                                                             ByRef Area As Guid, _
                                                             ByRef Sito As Guid, _
                                                             ByRef Building As Guid, _
                                                             ByRef Piano As Guid, _
                                                             ByRef Room As Guid, _
                                                             ByVal SIDPostazione As Guid, _
                                                             ByRef DescrizioneErroreSQL As String) As Boolean

    Dim ErroreConnessione As Boolean = False
    Dim CommandSql As SqlClient.SqlCommand
    Dim DataReaderSQL As SqlClient.SqlDataReader
    Dim Errore As Boolean

    ' Cleared up front so that a successful call always hands back an empty message.
    DescrizioneErroreSQL = ""

    Dim StringaSQL As String
    ' Here the SP object is used only to build the connection string.
    Dim SP As New StoredProcedures.SP(ConnectionTimeOut)
    Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch exc As Exception
      Errore = True
      DescrizioneErroreSQL = exc.Message
    End Try

    If Not Errore Then
      StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
      StringaSQL = StringaSQL & " from Postazioni"
      StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
      StringaSQL = StringaSQL & "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

      CommandSql = New SqlClient.SqlCommand(StringaSQL, Connessione)
      Try
        DataReaderSQL = CommandSql.ExecuteReader()
      Catch exc As Exception
        Errore = True
        DescrizioneErroreSQL = exc.Message
      End Try

      If Not Errore Then
        With DataReaderSQL
          ' Only the first matching row is read; the five GUIDs are taken by position in the order
          ' of the SELECT list.
          If .HasRows Then
            .Read()

            Area = .GetGuid(0)
            Sito = .GetGuid(1)
            Building = .GetGuid(2)
            Piano = .GetGuid(3)
            Room = .GetGuid(4)
          Else
            ' No matching row: all outputs get GUID_NULLO, yet the function still returns True, so
            ' Load will attempt the move with an all-null origin.
            Area = GUID_NULLO
            Sito = GUID_NULLO
            Building = GUID_NULLO
            Piano = GUID_NULLO
            Room = GUID_NULLO
          End If
        End With

        DataReaderSQL.Close()
        DataReaderSQL = Nothing
      Else
        ' Query failed: the outputs are reset so callers never see values left over from an
        ' earlier workstation.
        Area = GUID_NULLO
        Sito = GUID_NULLO
        Building = GUID_NULLO
        Piano = GUID_NULLO
        Room = GUID_NULLO
      End If

      Connessione.Close()
    End If

    If Errore Then
      Return False
    Else
      Return True
    End If
  End Function

  ''' <summary>
  ''' Persists the current size so the next ShowDialogConDati reopens the window at the same
  ''' dimensions.
  ''' </summary>
  Private Sub FormTrasferimentiPostazioniMultipleLog_FormClosing(ByVal sender As Object, _
                                                                 ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    ChiaviRegistro_internal.FinestraLog_Width = Me.Width
    ChiaviRegistro_internal.FinestraLog_Height = Me.Height
  End Sub

#End Region

#Region "Caricamento form e globalizzazione"

  ''' <summary>
  ''' Runs once per ShowDialogConDati call and performs the whole batch: sets the tab order, builds
  ''' the grid header, then moves each workstation in key order and logs one row per workstation.
  ''' </summary>
  Private Sub FormTrasferimentiPostazioniMultipleLog_Load(ByVal sender As Object, _
                                                          ByVal e As System.EventArgs) Handles MyBase.Load

    Dim Postazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione
    Dim SIDPostazione As Guid
    Dim ErroreSpostamento As Boolean = False
    Dim DescrizioneErrore As String = ""
    Dim Contatore As Integer
    Dim SIDAreaOriginatrice As Guid
    Dim SIDSitoOriginatore As Guid
    Dim SIDBuildingOriginatore As Guid
    Dim SIDPianoOriginatore As Guid
    Dim SIDRoomOriginatrice As Guid
    ' One SP instance is reused for every move; ErroreProcedura and DescrizioneErrore are read
    ' right after each call, so they reflect only the latest move.
    Dim StoredProcedures As New LanleRix.StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

    GlobalizzaControlli()

    Contatore = 0
    ' Tab order: the grid is 0 and the close button is 1.
    GrigliaDatiVB.TabIndex = Contatore

    Contatore = Contatore + 1
    ButtonChiudi.TabIndex = Contatore

    ' Must precede any AggiungiRigaTabellaMessaggi call, which looks the columns up by name.
    AggiungiTestataTabellaMessaggi()

    ' Maximum is Count-1 because Value is set to the zero-based counter; with 5 workstations
    ' Maximum is 4 and Value runs 0..4, so the bar is full on the last item.
    ProgressBarCaricamentoDati.Maximum = ListaSIDPostazioni.Count - 1
    ProgressBarCaricamentoDati.Value = 0
    ProgressBarCaricamentoDati.Visible = True

    For Contatore = 0 To ListaSIDPostazioni.Count - 1
      ' Reset for each workstation so a failure does not carry over into the next one.
      ErroreSpostamento = False
      Postazione = ListaSIDPostazioni.Item(Contatore.ToString)
      SIDPostazione = Postazione.SIDPostazione

      'Restituisce le informazioni sull'ubicazione originaria della postazione
      If RecuperaValoriProvenienzaSingolaPostazione(Postazione.SIDOrganizzazione, SIDAreaOriginatrice, SIDSitoOriginatore, SIDBuildingOriginatore, SIDPianoOriginatore, SIDRoomOriginatrice, SIDPostazione, DescrizioneErrore) Then
        ' Moves the workstation from the origin just read to the common destination; success or
        ' failure is reported through the SP object's properties, not through a return value.
        StoredProcedures.SPPostazioneSposta(NomeServer, _
                                            NomeDataBase, _
                                            False, _
                                            SIDOrganizzazione, _
                                            SIDAreaOriginatrice, _
                                            SIDSitoOriginatore, _
                                            SIDBuildingOriginatore, _
                                            SIDPianoOriginatore, _
                                            SIDRoomOriginatrice, _
                                            SIDAreaDestinazioneComune, _
                                            SIDSitoDestinazioneComune, _
                                            SIDBuildingDestinazioneComune, _
                                            SIDPianoDestinazioneComune, _
                                            SIDRoomDestinazioneComune, _
                                            SIDPostazione, _
                                            "")

        If StoredProcedures.ErroreProcedura Then
          ErroreSpostamento = True
          DescrizioneErrore = StoredProcedures.DescrizioneErrore
        Else
          ErroreSpostamento = False
          ' On success the row shows the fixed success text instead of any message.
          DescrizioneErrore = My.Resources.Comando_eseguito_correttamente
        End If
      Else
        ' Origin lookup failed: no move is attempted, and DescrizioneErrore already holds the SQL
        ' message set by RecuperaValoriProvenienzaSingolaPostazione.
        ErroreSpostamento = True
      End If

      ' Updated before the row is added, so the bar advances even for failed workstations.
      ProgressBarCaricamentoDati.Value = Contatore

      If Not ErroreSpostamento Then
        AggiungiRigaTabellaMessaggi(SIDPostazione, TipoRigaLog.RIGA_INFO, DescrizioneErrore)
      Else
        AggiungiRigaTabellaMessaggi(SIDPostazione, TipoRigaLog.RIGA_ERRORE, DescrizioneErrore)
      End If
    Next

    ProgressBarCaricamentoDati.Visible = False
  End Sub

  Sub GlobalizzaControlli()
    Me.Text = My.Resources.Log_trasferimenti_multipli_di_postazioni
  End Sub

#End Region

#Region "Riempimento tabella messaggi"

  Sub AggiungiTestataTabellaMessaggi()
    Dim StileCella As DataGridViewCellStyle

    ColonnaDescrizioneOggetto = New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ColonnaDescrizioneOperazione = New LanleRix.ImageControls.DataGridViewImageAndTextColumn

    'Azzera tutte le colonne della tabella
    GrigliaDatiVB.Columns.Clear()

    'Definizione colonna Oggetto
    ColonnaDescrizioneOggetto.ValueType = (New String("")).GetType
    StileCella = ColonnaDescrizioneOggetto.DefaultCellStyle
    ' FontStyle.Regular is 0, so OR-ing it leaves the grid's own style unchanged; the cell gets a
    ' copy of the grid font.
    StileCella.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    StileCella.Format = ""
    StileCella.Alignment = DataGridViewContentAlignment.MiddleLeft
    ColonnaDescrizioneOggetto.HeaderText = My.Resources.Oggetto
    ' This name is the key AggiungiRigaTabellaMessaggi uses to find the column; renaming it
    ' requires changing that lookup too.
    ColonnaDescrizioneOggetto.Name = "ColonnaOggetto"
    ColonnaDescrizioneOggetto.Visible = True
    ColonnaDescrizioneOggetto.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneOggetto.SortMode = DataGridViewColumnSortMode.Automatic
    'Aggiunge la prima colonna alla tabella
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOggetto)

    'Definizione colonna Operazione
    ColonnaDescrizioneOperazione.ValueType = (New String("")).GetType
    StileCella = ColonnaDescrizioneOperazione.DefaultCellStyle
    StileCella.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
    StileCella.Format = ""
    StileCella.Alignment = DataGridViewContentAlignment.MiddleLeft
    ColonnaDescrizioneOperazione.HeaderText = My.Resources.Messaggio
    ' Likewise used as the lookup key for the message cell.
    ColonnaDescrizioneOperazione.Name = "ColonnaMessaggio"
    ColonnaDescrizioneOperazione.Visible = True
    ColonnaDescrizioneOperazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
    ColonnaDescrizioneOperazione.SortMode = DataGridViewColumnSortMode.Automatic
    'Aggiunge la seconda colonna alla tabella
    GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOperazione)

  End Sub

  ''' <summary>
  ''' Appends one log row. The object cell gets the workstation description and a container or plain
  ''' icon from IsContainer. The message cell's colour and icon depend on TipoMessaggio.
  ''' </summary>
  Private Sub AggiungiRigaTabellaMessaggi(ByVal SIDPostazione As Guid, _
                                          ByVal TipoMessaggio As TipoRigaLog, _
                                          ByVal StringaMessaggio As String)
    Dim DescrizionePostazione As String = ""
    Dim Contatore As Integer
    Dim ColonnaObjField As LanleRix.ImageControls.DataGridViewImageAndTextCell
    Dim RigaTabella As DataGridViewRow
    Dim IconeDaUsare As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

    ' Rows.Add returns the index of the new row, which is then used to address both of its cells.
    Contatore = GrigliaDatiVB.Rows.Add
    RigaTabella = GrigliaDatiVB.Rows.Item(Contatore)

    ' The cast to DataGridViewImageAndTextCell works because both columns were created as
    ' DataGridViewImageAndTextColumn.
    ColonnaObjField = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("ColonnaOggetto").Index, Contatore)
    ' One extra database round trip per row. If it fails, DescrizionePostazione receives the error
    ' text and the plain workstation icon is used.
    If IsContainer(SIDOrganizzazione, SIDPostazione, DescrizionePostazione) Then
      ColonnaObjField.Immagine = IconeDaUsare.ImageListDinamica.Images.Item(IconeDaUsare.IMMAGINE_POSTAZIONE_CONTENITORE)
    Else
      ColonnaObjField.Immagine = IconeDaUsare.ImageListDinamica.Images.Item(IconeDaUsare.IMMAGINE_POSTAZIONE)
    End If

    ColonnaObjField.Testo = DescrizionePostazione

    ColonnaObjField = GrigliaDatiVB.Item(GrigliaDatiVB.Columns.Item("ColonnaMessaggio").Index, Contatore)
    ' Load only passes RIGA_INFO or RIGA_ERRORE. Any value without a Case here leaves the default
    ' colour and no image.
    Select Case TipoMessaggio
      Case TipoRigaLog.RIGA_INFO
        ColonnaObjField.Style.ForeColor = Color.Black
        ColonnaObjField.Immagine = IconeDaUsare.ImageListDinamica.Images.Item(IconeDaUsare.IMMAGINE_LOG_INFO)
      Case TipoRigaLog.RIGA_WARNING
        ColonnaObjField.Style.ForeColor = Color.Black
        ColonnaObjField.Immagine = IconeDaUsare.ImageListDinamica.Images.Item(IconeDaUsare.IMMAGINE_LOG_WARNING)
      Case TipoRigaLog.RIGA_ERRORE
        ColonnaObjField.Style.ForeColor = Color.Red
        ColonnaObjField.Immagine = IconeDaUsare.ImageListDinamica.Images.Item(IconeDaUsare.IMMAGINE_LOG_ERRORE)
    End Select

    ColonnaObjField.Testo = StringaMessaggio
    ColonnaObjField.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

    ' Column widths are recalculated only while the new row falls inside, or just below, the
    ' visible rows. For example, with the first displayed row at 0 and 10 rows visible, rows 0–10
    ' trigger a resize and later ones do not.
    If Contatore <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
      GrigliaDatiVB.AutoResizeColumns()
    End If
  End Sub

  ''' <summary>
  ''' Opens its own connection and returns whether the workstation is a container. The description
  ''' is returned by reference and is one of three things: the trimmed name, the "does not exist"
  ''' text, or an SQL error message. Any failure yields False.
  ''' </summary>
  Public Function IsContainer(ByVal Organizzazione As Guid, _
                              ByVal Postazione As Guid, _
                              ByRef DescrizionePostazione As String) As Boolean
    Dim isContenitore As Boolean = False
    Dim CommandSql As SqlClient.SqlCommand
    Dim DataReaderSQL As SqlClient.SqlDataReader
    Dim StringaSQL As String
    Dim Errore As Boolean
    Dim DescrizioneErroreSQL As String

    Dim SP As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)
    Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

    Try
      Connessione.Open()
    Catch exc As Exception
      Errore = True
      DescrizioneErroreSQL = exc.Message
    End Try

    Try
    If Not Errore Then
      ' Databases at reduced version 3.0.0 or below are queried without the Contenitore column and
      ' always report False. For example, 3.0.0 takes this branch and 3.1.0 takes the other.
      If SP.VersioneRidottaDatabase(NomeServer, NomeDataBase) <= New Version(3, 0, 0) Then
        isContenitore = False

        StringaSQL = "Select DescrizionePostazione"
        StringaSQL = StringaSQL & " from Postazioni"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDPostazione = '" & Postazione.ToString & "'"

        CommandSql = New SqlClient.SqlCommand(StringaSQL, Connessione)
        Try
          DataReaderSQL = CommandSql.ExecuteReader()
        Catch exc As Exception
          DescrizioneErroreSQL = exc.Message
          Errore = True
        End Try

        If Not Errore Then
        With DataReaderSQL
          If .HasRows Then
            .Read()
            ' The description is trimmed of surrounding spaces before being shown in the grid.
            DescrizionePostazione = Trim(.GetString(0))

          Else
            DescrizionePostazione = My.Resources.La_postazione_selezionata_non_esiste
          End If
        End With
        Else
          DescrizionePostazione = DescrizioneErroreSQL
        End If
      Else
        StringaSQL = "Select Contenitore, DescrizionePostazione"
        StringaSQL = StringaSQL & " from Postazioni"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDPostazione = '" & Postazione.ToString & "'"

        CommandSql = New SqlClient.SqlCommand(StringaSQL, Connessione)
        Try
          DataReaderSQL = CommandSql.ExecuteReader()
        Catch exc As Exception
          DescrizioneErroreSQL = exc.Message
          Errore = True
        End Try

        If Not Errore Then
        With DataReaderSQL
          If .HasRows Then
            .Read()
            ' Contenitore is read as a boolean from position 0 of the SELECT list; the description
            ' comes from position 1.
            isContenitore = .GetBoolean(0)
            DescrizionePostazione = Trim(.GetString(1))

          Else
            isContenitore = False
            DescrizionePostazione = My.Resources.La_postazione_selezionata_non_esiste
          End If
        End With
        Else
          isContenitore = False
          DescrizionePostazione = DescrizioneErroreSQL
        End If
      End If

      Connessione.Close()
    Else
      isContenitore = False
      DescrizionePostazione = DescrizioneErroreSQL
    End If
    Finally
      ' Dispose runs even if the version check or the query throws; any such exception still
      ' propagates to AggiungiRigaTabellaMessaggi.
      Connessione.Dispose()
    End Try

    Return isContenitore
  End Function

#End Region

  ''' <summary>
  ''' Closing raises FormClosing, which saves the window size, and then returns control from
  ''' ShowDialogConDati.
  ''' </summary>
  Private Sub ButtonChiudi_Click(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles ButtonChiudi.Click

    Me.Close()
  End Sub


End Class

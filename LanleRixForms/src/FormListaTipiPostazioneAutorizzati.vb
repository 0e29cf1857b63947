' Shows, in a modal dialog with a single-column grid, which workstation types are authorized for a
' problem type at level 1, 2 or 3, and lets the user add, remove or reload those authorizations.
' ShowDialogConDati stores the connection settings and the organization and problem-type keys in
' private fields before the form opens, and every handler reads them from there. The level is
' chosen the same way everywhere: SIDTipoProblema2 equal to GUID_NULLO means level 1, otherwise
' SIDTipoProblema3 equal to GUID_NULLO means level 2, otherwise level 3. Each loader rebuilds the
' grid through AggiungiTestataTabellaElementiAutorizzati and then appends rows with the two row
' builders. Each row is tagged with a PuntatoreTipoPostazione that the remove command later reads
' back to know which authorization to delete.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

Imports System.Data.SqlClient

''' <summary>
''' Modal list of authorized workstation types for one problem type; all state comes from the values
''' passed to ShowDialogConDati and lives only as long as the dialog.
''' </summary>
Public Class FormListaTipiPostazioneAutorizzati

#Region " Costanti "

    ''' <summary>
    ''' Name given to the single grid column; both row builders look their cell up with this name,
    ''' so it must match the column's Name set in AggiungiTestataTabellaElementiAutorizzati.
    ''' </summary>
    Private Const COLONNA_DESCRIZIONE_TIPO_POSTAZIONE As String = "DescrizioneTipoPostazione"

#End Region

#Region " Dichiarazioni variabili private"

    ' Parametri di connessione
    Private NomeServer_internal As String = ""
    ''' <summary>
    ''' Server and database names are passed unchanged to SP, Icone and ModuliComuni for every
    ''' connection and lookup made by this form.
    ''' </summary>
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Passed to every SP and ModuliComuni instance built here; ShowDialogConDati replaces this
    ''' default with the caller's value.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30

    ' Parametri per la definizione dell'oggetto padre o genitore
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' All three problem-type keys start at GUID_NULLO, so a form shown without ShowDialogConDati
    ''' is treated as level 1 by every level test in this class.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

#End Region

#Region " Colonna Elementi Autorizzati "

    ''' <summary>
    ''' One column instance is kept for the form's lifetime and re-added after each Columns.Clear,
    ''' so its settings are re-applied on every load and refresh.
    ''' </summary>
    Private ColonnaDescrizioneTipoPostazione As New DataGridViewImageAndTextColumn

#End Region

#Region " Routine di avvio maschera "

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Entry point that callers use instead of a plain ShowDialog. The fields must be filled before
    ''' ShowDialog because the Load handler, which runs inside ShowDialog, reads them to choose the
    ''' level and to query the database. The call returns only when the dialog closes.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String,
                                 ByVal NomeDatabase As String,
                                 ByVal ConnectionTimeOut As Short,
                                 ByVal SIDOrganizzazione As Guid,
                                 ByVal SIDTipoProblema1 As Guid,
                                 ByVal SIDTipoProblema2 As Guid,
                                 ByVal SIDTipoProblema3 As Guid)

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs once when the dialog opens: localizes the texts, then fills the grid through the loader
    ''' matching the level. Example: keys (org, P1, GUID_NULLO, GUID_NULLO) select the level-1
    ''' loader, (org, P1, P2, GUID_NULLO) the level-2 loader, and (org, P1, P2, P3) the level-3
    ''' loader.
    ''' </summary>
    Private Sub FormListaTipiPostazioneAutorizzati_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Globalizzazione dei controlli
        GlobalizzaControlli()

        ' The second key is tested first, so a set third key with a GUID_NULLO second key still
        ' gives level 1; the same order is repeated in the add, remove and refresh handlers, so
        ' all of them agree on the level.
        If SIDTipoProblema2_internal = GUID_NULLO Then

            ' Carica la lista dei "tipi di postazione autorizzati" per l'oggetto di tipo "tipo di problema 1" passato come parametro
            CaricaTipiProblema1TipiPostazioneAutorizzati()

        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

            ' Carica la lista dei "tipi di postazione autorizzati" per l'oggetto di tipo "tipo di problema 2" passato come parametro
            CaricaTipiProblema2TipiPostazioneAutorizzati()

        Else

            ' Carica la lista dei "tipi di postazione autorizzati" per l'oggetto di tipo "tipo di problema 3" passato come parametro
            CaricaTipiProblema3TipiPostazioneAutorizzati()

        End If

    End Sub

    ''' <summary>
    ''' Replaces the designer texts of the form caption and the three context-menu items with
    ''' localized resource strings; the column header is localized separately each time the column
    ''' is rebuilt.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' Form stesso
        Me.Text = My.Resources.Lista_dei_tipi_di_postazione_autorizzati

        ' Etichette/Menu Items
        Me.MenuItemAggiungi.Text = My.Resources.Aggiungi
        Me.MenuItemRimuoviElemento.Text = My.Resources.Rimuovi
        Me.MenuItemAggiornaTabella.Text = My.Resources.Aggiorna

    End Sub

#End Region

#Region " Funzioni di popolazione tabella "

    ''' <summary>
    ''' Rebuilds the grid for a level-1 problem type from TipiProblema1TipiPostazioneAutorizzati in
    ''' three queries on one connection: the inheritance marker (workstation key GUID_NULLO), then
    ''' the default-workstation record (GUID_POSTAZIONE_PREDEFINITA), then every other authorized
    ''' type sorted by description. A step runs only if every earlier step succeeded. A failure
    ''' shows the exception message and skips the remaining queries, so the grid ends up holding
    ''' only the rows read until then.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiPostazioneAutorizzati()

        ' Index of the reader column being read; it is reset to 0 before each record, so column 0
        ' is always the workstation key and column 1 the authorization flag.
        Dim ColonnaCorrente As Integer = 0
        Dim ComandoSql As SqlCommand
        Dim Connessione As SqlConnection
        Dim ReaderDatiElementiAutorizzati As SqlDataReader = Nothing
        ' Set by a failed open or query; every later step checks it, so the first failure stops
        ' the rest of the load.
        Dim SwErrore As Boolean = False
        Dim SqlString As String = ""
        ' Used in this method only to build the connection string from the server and database
        ' names.
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim SIDTipoPostazioneCorrente As Guid = GUID_NULLO
        ' Holds the Boolean computed by the authorization function for the current record; it
        ' decides the icon and text style of the row.
        Dim SwOggettoPermessoCorrente As Boolean = False

        ' One connection serves all three queries; each reader is closed before the next command
        ' executes on it.
        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal,
                                                              NomeDatabase_internal))

        Try

            Connessione.Open()

        Catch Exc As Exception

            ' When the connection cannot be opened, nothing below runs: the grid keeps whatever it
            ' showed before and there is no connection to close.
            SwErrore = True
            MsgBox(Exc.Message,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

        End Try

        If SwErrore = False Then

            ' Aggiunta della testata delle colonne
            AggiungiTestataTabellaElementiAutorizzati()

            ' ----------------------------------------------------------------------------
            ' Scrittura della prima riga con lo stato di ereditarietà dall'oggetto padre
            ' ----------------------------------------------------------------------------
            SqlString = "select SIDTipoPostazione"
            ' Marker lookup: only the presence of a matching record matters, since this query
            ' reads no flag. One or more matching records produce a single row labelled as all
            ' workstation types.
            SqlString += " from TipiProblema1TipiPostazioneAutorizzati"
            SqlString += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SqlString += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            ' The marker is stored as an ordinary authorization record whose workstation key is
            ' GUID_NULLO.
            SqlString += "   and SIDTipoPostazione = '" & GUID_NULLO.ToString & "'"

            ComandoSql = New SqlCommand(SqlString,
                                        Connessione)
            Try

                ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

            Catch Exc As Exception

                ' A failed query leaves every later step skipped, but the resize and close at the
                ' end of the outer block still run.
                SwErrore = True
                MsgBox(Exc.Message,
                       MsgBoxStyle.Critical,
                       My.Resources.Attenzione)

            End Try

            If SwErrore = False Then

                With ReaderDatiElementiAutorizzati

                    ' HasRows is tested without calling Read, so at most one inherited row is
                    ' added at level 1, however many marker records match.
                    If .HasRows Then

                        ' Record già presente
                        AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()

                    End If

                    ' Closed here so the next ExecuteReader can run on the same connection.
                    .Close()

                End With

                ' --------------------------------------------------------------------------------------------------------------------------------
                ' Scrittura della riga di controllo sulle occorrenze presenti del tipo problema 1 che è stato aggiornato
                ' Non sono permessi record di riferimento con l'elemento speciale "tipo di postazione predefinito"
                ' ---------------------------------------------------------------------------------------------------------------------------------
                SqlString = "select TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione,"
                ' FNTipoProblemaTipoPostazioneAutorizzato is evaluated once per record with the
                ' organization, the level-1 key, GUID_NULLO for the two lower levels and the
                ' record's workstation key; its result arrives as Boolean column 1.
                SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
                SqlString += "         '" & GUID_NULLO.ToString & "',"
                SqlString += "         '" & GUID_NULLO.ToString & "',"
                SqlString += "         TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione)"
                SqlString += " from TipiProblema1TipiPostazioneAutorizzati"
                ' The inner join drops authorization records whose workstation type has no
                ' TipiPostazione row in the same organization.
                SqlString += " inner join TipiPostazione"
                SqlString += "   on TipiProblema1TipiPostazioneAutorizzati.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
                SqlString += " where TipiProblema1TipiPostazioneAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                ' Only the default-workstation record is selected here, so it is shown right after
                ' the inherited row and ahead of the sorted list.
                SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione = '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"

                ComandoSql = New SqlCommand(SqlString,
                                            Connessione)
                Try

                    ' The same reader variable is reused for each query; the previous reader was
                    ' closed above.
                    ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

                Catch Exc As Exception

                    SwErrore = True
                    MsgBox(Exc.Message,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)

                End Try

                If SwErrore = False Then

                    With ReaderDatiElementiAutorizzati

                        If .HasRows Then

                            ' HasRows followed by a single Read: one default-workstation row at
                            ' most, even if several records match.
                            .Read()

                            ColonnaCorrente = 0
                            SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                            ColonnaCorrente += 1
                            SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                            AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermessoCorrente,
                                                                   SIDTipoPostazioneCorrente)

                        End If

                        ' Closed before the last query is run on the same connection.
                        .Close()

                    End With

                    ' --------------------------------------------------------------------------------------------------------------------------------------------
                    ' Scrittura delle righe che indicano la disponibilità delle postazioni in base al fatto di essere state aggiunte
                    ' alla tabella "TipiProblema1TipiPostazioneAutorizzati"
                    ' --------------------------------------------------------------------------------------------------------------------------------------------
                    ' --------------------------------------------------------------------------------------------------------------------------------------
                    ' Non sono permessi record di riferimento con l'elemento speciale "tipo di postazione predefinito" e con codice id "nullo" (tutte)
                    ' --------------------------------------------------------------------------------------------------------------------------------------
                    SqlString = "select TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione,"
                    SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                    SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
                    SqlString += "         '" & GUID_NULLO.ToString & "',"
                    SqlString += "         '" & GUID_NULLO.ToString & "',"
                    SqlString += "         TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione)"
                    SqlString += " from TipiProblema1TipiPostazioneAutorizzati"
                    SqlString += " inner join TipiPostazione"
                    SqlString += "   on TipiProblema1TipiPostazioneAutorizzati.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                    SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
                    SqlString += " where TipiProblema1TipiPostazioneAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                    ' Both special keys are excluded here because the marker and the default
                    ' record have already been shown by the two previous steps and must not appear
                    ' twice.
                    SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione <> '" & GUID_NULLO.ToString & "'"
                    SqlString += "   and TipiProblema1TipiPostazioneAutorizzati.SIDTipoPostazione <> '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"
                    ' Sorting by description places the remaining types alphabetically below the
                    ' two special rows; a header click can later re-sort all rows, the special
                    ' ones included, because the column's sort mode is Automatic.
                    SqlString += " order by TipiPostazione.DescrizioneTipoPostazione"

                    ComandoSql = New SqlCommand(SqlString,
                                                Connessione)
                    Try

                        ' Third and last query of the level-1 load.
                        ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

                    Catch Exc As Exception

                        SwErrore = True
                        MsgBox(Exc.Message,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)

                    End Try

                    If SwErrore = False Then

                        With ReaderDatiElementiAutorizzati

                            If .HasRows Then

                                ' One grid row per record; each row gets its own icon and
                                ' description lookup in AggiungiRigaTabellaElementiAutorizzati, so
                                ' the cost grows with the number of authorized types.
                                Do While .Read

                                    ColonnaCorrente = 0
                                    SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                                    ColonnaCorrente += 1
                                    SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                                    AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermessoCorrente,
                                                                           SIDTipoPostazioneCorrente)

                                Loop

                            End If

                            .Close()

                        End With

                    End If

                End If

            End If

            ' Runs once after all rows are added, and also after a failed query, because it sits
            ' outside the inner error checks; it fits widths and heights to the image-and-text
            ' cells.
            GrigliaDati.AutoResizeColumns()

            GrigliaDati.AutoResizeRows()

            ' Reached whenever the open succeeded, whether or not a query failed, so the
            ' connection is closed after a query error too.
            Connessione.Close()

        End If

    End Sub

    ''' <summary>
    ''' Level-2 version of the three-step rebuild, reading TipiProblema2TipiPostazioneAutorizzati
    ''' filtered by the organization, the level-1 key and the level-2 key. The marker query also
    ''' evaluates the authorization function, and every marker record found adds its own inherited
    ''' row, whose text refers to the parent object because the level-2 key is set.
    ''' </summary>
    Public Sub CaricaTipiProblema2TipiPostazioneAutorizzati()

        Dim ColonnaCorrente As Integer = 0
        Dim ComandoSql As SqlCommand
        Dim Connessione As SqlConnection
        Dim ReaderDatiElementiAutorizzati As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim SqlString As String = ""
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim SIDTipoPostazioneCorrente As Guid = GUID_NULLO
        Dim SwOggettoPermessoCorrente As Boolean = False
        ' Created with the form's timeout; the descriptions shown in the rows are read by a
        ' separate instance inside the row builder.
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal,
                                                              NomeDatabase_internal))

        Try

            Connessione.Open()

        Catch Exc As Exception

            SwErrore = True
            MsgBox(Exc.Message,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

        End Try

        If SwErrore = False Then

            ' Aggiunta della testata delle colonne
            AggiungiTestataTabellaElementiAutorizzati()

            ' -----------------------------------------------------------------------------------------------
            ' Scrittura della prima riga con lo stato di ereditarietà dall'oggetto padre
            ' -----------------------------------------------------------------------------------------------
            SqlString = "select SIDTipoPostazione,"
            ' The function receives the level-1 key and GUID_NULLO for the two lower levels, the
            ' same arguments the level-1 loader uses; all three queries of this method pass them
            ' the same way.
            SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
            SqlString += "         '" & GUID_NULLO.ToString & "',"
            SqlString += "         '" & GUID_NULLO.ToString & "',"
            SqlString += "         SIDTipoPostazione)"
            SqlString += " from TipiProblema2TipiPostazioneAutorizzati"
            SqlString += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SqlString += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            ' The level-2 key narrows every query in this method to the authorizations of that one
            ' second-level problem type.
            SqlString += "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            SqlString += "   and SIDTipoPostazione = '" & GUID_NULLO.ToString & "'"

            ComandoSql = New SqlCommand(SqlString,
                                        Connessione)
            Try

                ' A failure here skips both later queries; the grid then holds only the column
                ' header.
                ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

            Catch Exc As Exception

                SwErrore = True
                MsgBox(Exc.Message,
                       MsgBoxStyle.Critical,
                       My.Resources.Attenzione)

            End Try

            If SwErrore = False Then

                With ReaderDatiElementiAutorizzati

                    If .HasRows Then

                        ' Loops over every marker record. The flag read into
                        ' SwOggettoPermessoCorrente does not change the row, because the
                        ' inherited-row builder takes no arguments; each record adds the same row.
                        Do While .Read

                            ColonnaCorrente = 0
                            SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                            ColonnaCorrente += 1
                            SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()

                        Loop

                    End If

                    ' Closed before the default-workstation query runs on the same connection.
                    .Close()

                End With

                ' ----------------------------------------------------------------------------------------------------------------------------------
                ' Scrittura della riga di controllo sulle occorrenze presenti del tipo problema 2 che è stato aggiornato
                ' Non sono permessi record di riferimento con l'elemento speciale "tipo di postazione predefinito"
                ' ----------------------------------------------------------------------------------------------------------------------------------
                SqlString = "select TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione,"
                SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
                SqlString += "         '" & GUID_NULLO.ToString & "',"
                SqlString += "         '" & GUID_NULLO.ToString & "',"
                SqlString += "         TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione)"
                SqlString += " from TipiProblema2TipiPostazioneAutorizzati"
                SqlString += " inner join TipiPostazione"
                SqlString += "   on TipiProblema2TipiPostazioneAutorizzati.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
                SqlString += " where TipiProblema2TipiPostazioneAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                ' Selects only the default-workstation record of this level-2 problem type.
                SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione = '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"

                ComandoSql = New SqlCommand(SqlString,
                                            Connessione)
                Try

                    ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

                Catch Exc As Exception

                    SwErrore = True
                    MsgBox(Exc.Message,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)

                End Try

                If SwErrore = False Then

                    With ReaderDatiElementiAutorizzati

                        If .HasRows Then

                            ' Unlike the level-1 loader, this step loops, so each matching
                            ' default-workstation record adds a row.
                            Do While .Read

                                ColonnaCorrente = 0
                                SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                                ColonnaCorrente += 1
                                SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermessoCorrente,
                                                                       SIDTipoPostazioneCorrente)

                            Loop

                        End If

                        ' Closed so the final list query can use the connection.
                        .Close()

                    End With

                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    ' Scrittura delle righe che indicano la disponibilità delle postazioni in base al fatto di essere state aggiunte
                    ' alla tabella "TipiProblema2TipiPostazioneAutorizzati"
                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    ' Non sono permessi record di riferimento con l'elemento speciale "tipo di postazione predefinito" e con codice id "nullo" (tutte)
                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    SqlString = "select TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione,"
                    SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                    SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
                    SqlString += "         '" & GUID_NULLO.ToString & "',"
                    SqlString += "         '" & GUID_NULLO.ToString & "',"
                    SqlString += "         TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione)"
                    SqlString += " from TipiProblema2TipiPostazioneAutorizzati"
                    SqlString += " inner join TipiPostazione"
                    SqlString += "   on TipiProblema2TipiPostazioneAutorizzati.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                    SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
                    SqlString += " where TipiProblema2TipiPostazioneAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                    SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                    ' The marker and default keys are excluded because the two steps above have
                    ' already shown them.
                    SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione <> '" & GUID_NULLO.ToString & "'"
                    SqlString += "   and TipiProblema2TipiPostazioneAutorizzati.SIDTipoPostazione <> '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"
                    SqlString += " order by TipiPostazione.DescrizioneTipoPostazione"

                    ComandoSql = New SqlCommand(SqlString,
                                                Connessione)
                    Try

                        ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

                    Catch Exc As Exception

                        SwErrore = True
                        MsgBox(Exc.Message,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)

                    End Try

                    ' Rows are appended in the description order given by the query.
                    If SwErrore = False Then

                        With ReaderDatiElementiAutorizzati

                            If .HasRows Then

                                Do While .Read

                                    ColonnaCorrente = 0
                                    SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                                    ColonnaCorrente += 1
                                    SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                                    AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermessoCorrente,
                                                                           SIDTipoPostazioneCorrente)

                                Loop

                            End If

                            .Close()

                        End With

                    End If

                End If

            End If

            ' Resizing and closing run even when one of the three queries failed, as in the
            ' level-1 loader.
            GrigliaDati.AutoResizeColumns()

            GrigliaDati.AutoResizeRows()

            Connessione.Close()

        End If

    End Sub

    ''' <summary>
    ''' Level-3 version of the rebuild: filters TipiProblema3TipiPostazioneAutorizzati by the
    ''' organization and all three problem-type keys, and otherwise follows the same three steps and
    ''' the same error handling as the level-2 loader.
    ''' </summary>
    Public Sub CaricaTipiProblema3TipiPostazioneAutorizzati()

        Dim ColonnaCorrente As Integer = 0
        Dim ComandoSql As SqlCommand
        Dim Connessione As SqlConnection
        Dim ReaderDatiElementiAutorizzati As SqlDataReader = Nothing
        ' Left without an initializer; a Visual Basic Boolean local starts as False, so the checks
        ' below behave as in the other loaders.
        Dim SwErrore As Boolean
        Dim SqlString As String = ""
        Dim SP As New SP(ConnectionTimeOut_internal)
        Dim SIDTipoPostazioneCorrente As Guid = GUID_NULLO
        Dim SwOggettoPermessoCorrente As Boolean = False
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Connessione = New SqlConnection(SP.StringaConnessione(NomeServer_internal,
                                                              NomeDatabase_internal))

        Try

            Connessione.Open()

        Catch Exc As Exception

            SwErrore = True
            MsgBox(Exc.Message,
                   MsgBoxStyle.Critical,
                   My.Resources.Attenzione)

        End Try

        If SwErrore = False Then

            ' Aggiunta della testata delle colonne
            AggiungiTestataTabellaElementiAutorizzati()

            ' ---------------------------------------------------------------------------------------------------------------------
            ' Scrittura della prima riga con lo stato di ereditarietà dall'oggetto padre
            ' ---------------------------------------------------------------------------------------------------------------------
            SqlString = "select SIDTipoPostazione,"
            SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
            ' Here the level-2 key is passed where the level-1 and level-2 loaders pass
            ' GUID_NULLO; only the last level argument stays GUID_NULLO.
            SqlString += "         '" & SIDTipoProblema2_internal.ToString & "',"
            SqlString += "         '" & GUID_NULLO.ToString & "',"
            SqlString += "         SIDTipoPostazione)"
            SqlString += " from TipiProblema3TipiPostazioneAutorizzati"
            SqlString += " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SqlString += "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            SqlString += "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' The level-3 key is added to the filter, so only authorizations of this exact
            ' three-level path are read.
            SqlString += "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            SqlString += "   and SIDTipoPostazione = '" & GUID_NULLO.ToString & "'"

            ComandoSql = New SqlCommand(SqlString,
                                        Connessione)
            Try

                ' A failure opening the marker reader skips both later steps.
                ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

            Catch Exc As Exception

                SwErrore = True
                MsgBox(Exc.Message,
                       MsgBoxStyle.Critical,
                       My.Resources.Attenzione)

            End Try

            If SwErrore = False Then

                With ReaderDatiElementiAutorizzati

                    If .HasRows Then

                        Do While .Read

                            ColonnaCorrente = 0
                            SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                            ColonnaCorrente += 1
                            SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                            ' As at level 2, every marker record adds one inherited row labelled
                            ' with the parent-object text.
                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()

                        Loop

                    End If

                    .Close()

                End With

                ' -------------------------------------------------------------------------------------------------------------------------------------------------
                ' Scrittura della riga di controllo sulle occorrenze presenti del tipo problema 3 che è stato aggiornato
                ' Non sono permessi record di riferimento con l'elemento speciale "tipo di postazione predefinito"
                ' -------------------------------------------------------------------------------------------------------------------------------------------
                SqlString = "select TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione,"
                SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
                SqlString += "         '" & SIDTipoProblema2_internal.ToString & "',"
                SqlString += "         '" & GUID_NULLO.ToString & "',"
                SqlString += "         TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione)"
                SqlString += " from TipiProblema3TipiPostazioneAutorizzati"
                SqlString += " inner join TipiPostazione"
                SqlString += "   on TipiProblema3TipiPostazioneAutorizzati.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
                SqlString += " where TipiProblema3TipiPostazioneAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                ' Default-workstation record of this level-3 path only.
                SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione = '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"

                ComandoSql = New SqlCommand(SqlString,
                                            Connessione)
                Try

                    ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

                Catch Exc As Exception

                    SwErrore = True
                    MsgBox(Exc.Message,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)

                End Try

                If SwErrore = False Then

                    With ReaderDatiElementiAutorizzati

                        If .HasRows Then

                            Do While .Read

                                ColonnaCorrente = 0
                                SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                                ColonnaCorrente += 1
                                SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermessoCorrente,
                                                                       SIDTipoPostazioneCorrente)

                            Loop

                        End If

                        ' Closed before the sorted list query on the same connection.
                        .Close()

                    End With

                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    ' Scrittura delle righe che indicano la disponibilità delle postazioni in base al fatto di essere state aggiunte
                    ' alla tabella "TipiProblema3TipiPostazioneAutorizzati"
                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    ' Non sono permessi record di riferimento con l'elemento speciale "tipo di postazione predefinito"
                    ' e con codice "Nullo"
                    ' ----------------------------------------------------------------------------------------------------------------------------------
                    SqlString = "select TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione,"
                    SqlString += "   dbo.FNTipoProblemaTipoPostazioneAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                    SqlString += "         '" & SIDTipoProblema1_internal.ToString & "',"
                    SqlString += "         '" & SIDTipoProblema2_internal.ToString & "',"
                    SqlString += "         '" & GUID_NULLO.ToString & "',"
                    SqlString += "         TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione)"
                    SqlString += " from TipiProblema3TipiPostazioneAutorizzati"
                    SqlString += " inner join TipiPostazione"
                    SqlString += "   on TipiProblema3TipiPostazioneAutorizzati.SIDOrganizzazione = TipiPostazione.SIDOrganizzazione"
                    SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione = TipiPostazione.SIDTipoPostazione"
                    SqlString += " where TipiProblema3TipiPostazioneAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                    SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                    SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                    SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                    SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione <> '" & GUID_NULLO.ToString & "'"
                    ' The two special keys are excluded so that they are not listed a second time
                    ' below the rows already added.
                    SqlString += "   and TipiProblema3TipiPostazioneAutorizzati.SIDTipoPostazione <> '" & GUID_POSTAZIONE_PREDEFINITA.ToString & "'"
                    SqlString += " order by TipiPostazione.DescrizioneTipoPostazione"

                    ComandoSql = New SqlCommand(SqlString,
                                                Connessione)
                    Try

                        ReaderDatiElementiAutorizzati = ComandoSql.ExecuteReader

                    Catch Exc As Exception

                        SwErrore = True
                        MsgBox(Exc.Message,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)

                    End Try

                    If SwErrore = False Then

                        With ReaderDatiElementiAutorizzati

                            If .HasRows Then

                                Do While .Read

                                    ColonnaCorrente = 0
                                    SIDTipoPostazioneCorrente = .GetGuid(ColonnaCorrente)
                                    ColonnaCorrente += 1
                                    SwOggettoPermessoCorrente = .GetBoolean(ColonnaCorrente)

                                    AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermessoCorrente,
                                                                           SIDTipoPostazioneCorrente)

                                Loop

                            End If

                            .Close()

                        End With

                    End If

                End If

            End If

            ' Reached after a successful open whatever happened to the queries, so the grid is
            ' always resized and the connection closed.
            GrigliaDati.AutoResizeColumns()

            GrigliaDati.AutoResizeRows()

            Connessione.Close()

        End If

    End Sub

    ''' <summary>
    ''' Empties the grid's columns and adds back the single image-and-text description column.
    ''' Clearing all columns of this unbound grid also drops its rows, which is what lets each
    ''' loader start from an empty table on a reload instead of appending to the old rows.
    ''' </summary>
    Public Sub AggiungiTestataTabellaElementiAutorizzati()

        GrigliaDati.Columns.Clear()

        ' Inserimento della colonna che riporta la descrizione del tipo di postazione 
        ColonnaDescrizioneTipoPostazione.ValueType = "".GetType
        ' Or with FontStyle.Regular, whose value is 0, leaves the grid font style as it is: a Bold
        ' grid font (1) gives 1 Or 0 = 1, still Bold.
        ColonnaDescrizioneTipoPostazione.DefaultCellStyle.Font = New Font(GrigliaDati.Font,
                                                                          GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneTipoPostazione.DefaultCellStyle.Format = ""
        ColonnaDescrizioneTipoPostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ' The header text is read from resources on each rebuild, so it follows the current UI
        ' culture.
        ColonnaDescrizioneTipoPostazione.HeaderText = My.Resources.Descrizione_postazione
        ColonnaDescrizioneTipoPostazione.Name = COLONNA_DESCRIZIONE_TIPO_POSTAZIONE
        ' NotSet lets the grid's own sizing settings and the AutoResizeColumns call made after
        ' loading decide the width.
        ColonnaDescrizioneTipoPostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sorting lets a header click reorder every row, including the inherited and
        ' default rows that the loaders place first.
        ColonnaDescrizioneTipoPostazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaDescrizioneTipoPostazione)

    End Sub

    ''' <summary>
    ''' Appends the row that stands for the inheritance marker. Its pointer carries GUID_NULLO as
    ''' the workstation key, so removing this row from the menu passes GUID_NULLO to the removal
    ''' procedure, the same key the loaders use to find the marker record.
    ''' </summary>
    Public Sub AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()

        Dim PuntatoreTipoPostazione As PuntatoreTipoPostazione
        Dim CellaCorrente As DataGridViewImageAndTextCell
        Dim IndiceRigaAggiunta As Integer
        ' Supplies the image list and the icon codes; a new instance is created for each row
        ' added.
        Dim Icone As New Icone

        ' Aggiunta riga alla tabella
        IndiceRigaAggiunta = GrigliaDati.Rows.Add()

        ' Creazione del puntatore del record aggiunto
        With GrigliaDati.Rows(IndiceRigaAggiunta)

            ' Creazione del puntatore al tipo di postazione
            PuntatoreTipoPostazione = New PuntatoreTipoPostazione(SIDOrganizzazione_internal,
                                                                  GUID_NULLO)

            ' Salvataggio del puntatore della riga aggiunta
            .Tag = PuntatoreTipoPostazione

        End With

        ' ------------------------------------------------------------------------------------------------
        ' Assegnazione delle immagini alle celle con l'apposito metodo di estensione dell'oggetto cella
        ' ------------------------------------------------------------------------------------------------
        CellaCorrente = GrigliaDati.Item(COLONNA_DESCRIZIONE_TIPO_POSTAZIONE,
                                         IndiceRigaAggiunta)

        ' Descrizione dell'oggetto
        CellaCorrente.Immagine = Icone.ImageListIconeDinamiche_internal.Images(Icone.IMMAGINE_POSTAZIONE)

        ' Same level test as elsewhere: at level 1 the row reads as all workstation types, and at
        ' levels 2 and 3 as everything authorized for the parent object.
        If SIDTipoProblema2_internal = GUID_NULLO Then

            CellaCorrente.Testo = My.Resources.TUTTI_I_TIPI_DI_POSTAZIONE

        Else

            CellaCorrente.Testo = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE

        End If

    End Sub

    ''' <summary>
    ''' Appends one authorization row for SIDTipoPostazione. SwOggettoPermesso comes from
    ''' FNTipoProblemaTipoPostazioneAutorizzato: True shows the type's own dynamic icon with the
    ''' grid font, False shows the forbidden icon with gray, struck-out text. Either way the pointer
    ''' in the row's tag keeps the workstation key for the remove command.
    ''' </summary>
    Public Sub AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermesso As Boolean,
                                                      SIDTipoPostazione As Guid)

        Dim PuntatoreTipoPostazione As PuntatoreTipoPostazione
        Dim CellaCorrente As DataGridViewImageAndTextCell
        Dim IndiceRigaAggiunta As Integer
        Dim Icone As New Icone
        ' Provides the per-row description lookup; each row added makes its own call with the
        ' server and database names.
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' Aggiunta riga alla tabella
        IndiceRigaAggiunta = GrigliaDati.Rows.Add()

        ' Creazione del puntatore del record aggiunto
        With GrigliaDati.Rows(IndiceRigaAggiunta)

            ' Creazione del puntatore al tipo di postazione
            PuntatoreTipoPostazione = New PuntatoreTipoPostazione(SIDOrganizzazione_internal,
                                                                  SIDTipoPostazione)

            ' Salvataggio del puntatore della riga aggiunta
            .Tag = PuntatoreTipoPostazione

        End With

        ' ------------------------------------------------------------------------------------------------
        ' Assegnazione delle immagini alle celle con l'apposito metodo di estensione dell'oggetto cella
        ' ------------------------------------------------------------------------------------------------
        CellaCorrente = GrigliaDati.Item(COLONNA_DESCRIZIONE_TIPO_POSTAZIONE,
                                         IndiceRigaAggiunta)

        ' Descrizione dell'oggetto
        If SwOggettoPermesso = True Then

            ' ------------------------------------------------------------------------------------------------------
            ' Assegnazione dell'icona e della descrizione lunga per l'elemento aggiunto o rimosso
            ' ------------------------------------------------------------------------------------------------------
            CellaCorrente.Immagine = Icone.ImageListIconeDinamiche_internal.Images(Icone.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal,
                                                                                                                                 NomeDatabase_internal,
                                                                                                                                 SIDOrganizzazione_internal,
                                                                                                                                 SIDTipoPostazione))

            ' The default-workstation key gets a fixed localized label instead of a description
            ' lookup; the forbidden branch below applies the same rule.
            If SIDTipoPostazione <> GUID_POSTAZIONE_PREDEFINITA Then

                CellaCorrente.Testo = ModuliComuni.LeggiDescrizioneTipoPostazione(NomeServer_internal,
                                                                                  NomeDatabase_internal,
                                                                                  SIDOrganizzazione_internal,
                                                                                  SIDTipoPostazione)

            Else

                CellaCorrente.Testo = My.Resources.Tipo_di_postazione_predefinito

            End If

        Else

            ' A forbidden type keeps its row, so the user still sees it and can remove it, but
            ' with the forbidden icon in place of its own.
            CellaCorrente.Immagine = Icone.ImageListIconeDinamiche_internal.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
            ' Strikeout (8) is combined with the grid font style: a Regular grid font (0) gives 0
            ' Or 8 = 8, and a Bold one (1) gives 9, bold and struck out.
            CellaCorrente.Font = New Font(GrigliaDati.Font,
                                            GrigliaDati.Font.Style Or FontStyle.Strikeout)
            ' Gray text together with the strikeout marks the type as not permitted.
            CellaCorrente.ColoreTesto = Brushes.Gray

            If SIDTipoPostazione <> GUID_POSTAZIONE_PREDEFINITA Then

                CellaCorrente.Testo = ModuliComuni.LeggiDescrizioneTipoPostazione(NomeServer_internal,
                                                                                  NomeDatabase_internal,
                                                                                  SIDOrganizzazione_internal,
                                                                                  SIDTipoPostazione)

            Else

                CellaCorrente.Testo = My.Resources.Tipo_di_postazione_predefinito

            End If

        End If

    End Sub

#End Region

#Region " Eventi sulla griglia dati "

    ''' <summary>
    ''' Empty handler; clicking cell content does nothing beyond the grid's default behavior.
    ''' </summary>
    Private Sub GrigliaDati_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick
    End Sub

    ''' <summary>
    ''' A mouse press on a data row selects that row so the remove command acts on the row under the
    ''' cursor; a press on the column header (row index -1) disables the remove command instead.
    ''' </summary>
    Private Sub GrigliaDati_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GrigliaDati.CellMouseDown

        ' Activates the form before the selection changes.
        Me.Select()

        If e.RowIndex >= 0 Then

            GrigliaDati.Rows(e.RowIndex).Selected = True

            ' Remove is enabled only after a data row has been pressed, which also makes sure a
            ' row is selected for the remove handler.
            MenuItemRimuoviElemento.Enabled = True

        Else

            MenuItemRimuoviElemento.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Handles presses anywhere on the grid. GetChildAtPoint returns Nothing unless the point lies
    ''' on a child control of the grid, so on ordinary grid area the add and refresh commands are
    ''' enabled and remove is disabled.
    ''' </summary>
    Private Sub GrigliaDati_MouseDown(sender As Object, e As MouseEventArgs) Handles GrigliaDati.MouseDown

        Dim PosizioneCursore As Point

        ' The event coordinates are already relative to the grid, which is the coordinate space
        ' GetChildAtPoint expects.
        PosizioneCursore.X = e.X
        PosizioneCursore.Y = e.Y

        If GrigliaDati.GetChildAtPoint(PosizioneCursore) Is Nothing Then

            MenuItemAggiungi.Enabled = True
            MenuItemRimuoviElemento.Enabled = False
            MenuItemAggiornaTabella.Enabled = True

        End If

    End Sub

#End Region

#Region " Menù contestuale tabella "

    ''' <summary>
    ''' Opens the add dialog with the connection settings and all three problem-type keys. The grid
    ''' is reloaded at the current level only when the dialog returns True, so a cancelled dialog
    ''' leaves the grid unchanged. The three branches differ only in which loader they call
    ''' afterwards.
    ''' </summary>
    Private Sub MenuItemAggiungi_Click(sender As Object, e As EventArgs) Handles MenuItemAggiungi.Click

        If SIDTipoProblema2_internal = GUID_NULLO Then

            Dim Popup As New FormAggiungiTipoPostazioneAutorizzato

            If Popup.ShowDialogConDati(NomeServer_internal,
                                       NomeDatabase_internal,
                                       ConnectionTimeOut_internal,
                                       SIDOrganizzazione_internal,
                                       SIDTipoProblema1_internal,
                                       SIDTipoProblema2_internal,
                                       SIDTipoProblema3_internal) Then

                ' Full reload, so the new authorization appears in its sorted place with the flag
                ' freshly computed by the database function.
                CaricaTipiProblema1TipiPostazioneAutorizzati()

            End If

        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

            Dim Popup As New FormAggiungiTipoPostazioneAutorizzato

            If Popup.ShowDialogConDati(NomeServer_internal,
                                       NomeDatabase_internal,
                                       ConnectionTimeOut_internal,
                                       SIDOrganizzazione_internal,
                                       SIDTipoProblema1_internal,
                                       SIDTipoProblema2_internal,
                                       SIDTipoProblema3_internal) Then

                CaricaTipiProblema2TipiPostazioneAutorizzati()

            End If

        Else

            Dim Popup As New FormAggiungiTipoPostazioneAutorizzato

            If Popup.ShowDialogConDati(NomeServer_internal,
                                       NomeDatabase_internal,
                                       ConnectionTimeOut_internal,
                                       SIDOrganizzazione_internal,
                                       SIDTipoProblema1_internal,
                                       SIDTipoProblema2_internal,
                                       SIDTipoProblema3_internal) Then

                CaricaTipiProblema3TipiPostazioneAutorizzati()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes the authorization behind the selected row: reads its workstation key from the row's
    ''' PuntatoreTipoPostazione tag, asks for confirmation, runs the removal procedure for the
    ''' current level and, on success, deletes the grid row without reloading. The inherited row is
    ''' removed with key GUID_NULLO and the default row with GUID_POSTAZIONE_PREDEFINITA, the same
    ''' keys the loaders queried.
    ''' </summary>
    Private Sub MenuItemRimuoviElemento_Click(sender As Object, e As EventArgs) Handles MenuItemRimuoviElemento.Click

        Dim IndiceRigaSelezionata As Integer
        Dim SIDTipoPostazioneSelezionata As Guid = GUID_NULLO
        ' Runs the removal procedure and afterwards exposes ErroreProcedura and DescrizioneErrore,
        ' which are checked once the call returns.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The row selected by the cell mouse-down handler when the user pressed on it.
        IndiceRigaSelezionata = GrigliaDati.SelectedRows(0).Index

        ' VB And evaluates both bounds; the key is read only for an index inside the row
        ' collection.
        If IndiceRigaSelezionata >= 0 And
           IndiceRigaSelezionata < GrigliaDati.Rows.Count Then

            ' Leggi il puntatore al tipo di postazione selezionato
            SIDTipoPostazioneSelezionata = DirectCast(GrigliaDati.Rows(IndiceRigaSelezionata).Tag,
                                                      PuntatoreTipoPostazione).SIDTipoPostazione

            ' Chiedi di confermare la rimozione del tipo di postazione selezionato
            If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato,
                      MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                      My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' Il tipo problema 1 è stato aggiornato
                If SIDTipoProblema2_internal = GUID_NULLO Then

                    ' Esecuzione della stored procedure di rimozione del "tipo di postazione autorizzato" per il "tipo di problema 1"
                    SP.SPTipoProblema1RimuoviTipoPostazioneAutorizzato(NomeServer_internal,
                                                                        NomeDatabase_internal,
                                                                        False,
                                                                        SIDOrganizzazione_internal,
                                                                        SIDTipoProblema1_internal,
                                                                        SIDTipoPostazioneSelezionata)

                ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

                    ' Esecuzione della stored procedure di rimozione del "tipo di postazione autorizzato" per il "tipo di problema 2"
                    SP.SPTipoProblema2RimuoviTipoPostazioneAutorizzato(NomeServer_internal,
                                                                        NomeDatabase_internal,
                                                                        False,
                                                                        SIDOrganizzazione_internal,
                                                                        SIDTipoProblema1_internal,
                                                                        SIDTipoProblema2_internal,
                                                                        SIDTipoPostazioneSelezionata)

                Else

                    ' Esecuzione della stored procedure di rimozione del "tipo di postazione autorizzato" per il "tipo di problema 3"
                    SP.SPTipoProblema3RimuoviTipoPostazioneAutorizzato(NomeServer_internal,
                                                                       NomeDatabase_internal,
                                                                       False,
                                                                       SIDOrganizzazione_internal,
                                                                       SIDTipoProblema1_internal,
                                                                       SIDTipoProblema2_internal,
                                                                       SIDTipoProblema3_internal,
                                                                       SIDTipoPostazioneSelezionata)

                End If

                ' Controlla se la procedura ha ritornato un messaggio di errore
                If SP.ErroreProcedura Then

                    ' Visualizza il messaggio di errore
                    MsgBox(SP.DescrizioneErrore,
                           MsgBoxStyle.Critical,
                           My.Resources.Attenzione)

                Else

                    ' Success path: the row leaves the grid only after SP.ErroreProcedura reports
                    ' no error, so a failed procedure leaves the grid unchanged. The other rows
                    ' are not refreshed and keep the flags and icons from the last load until the
                    ' next reload.
                    MsgBox(My.Resources.Elemento_rimosso_correttamente,
                           MsgBoxStyle.Exclamation,
                           My.Resources.Attenzione)

                    ' Se la procedura è stata eseguita correttamente rimuovi la riga associata dalla tabella
                    GrigliaDati.Rows.Remove(GrigliaDati.SelectedRows(0))

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid at the current level with the same level test as the Load handler; because
    ''' each loader first clears the columns, the previous rows are replaced rather than added to.
    ''' </summary>
    Private Sub MenuItemAggiornaTabella_Click(sender As Object, e As EventArgs) Handles MenuItemAggiornaTabella.Click

        If SIDTipoProblema2_internal = GUID_NULLO Then

            ' Carica la lista dei "tipi di postazione autorizzati" per l'oggetto di tipo "tipo di problema 1" passato come parametro
            CaricaTipiProblema1TipiPostazioneAutorizzati()

        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then

            ' Carica la lista dei "tipi di postazione autorizzati" per l'oggetto di tipo "tipo di problema 2" passato come parametro
            CaricaTipiProblema2TipiPostazioneAutorizzati()

        Else

            ' Carica la lista dei "tipi di postazione autorizzati" per l'oggetto di tipo "tipo di problema 3" passato come parametro
            CaricaTipiProblema3TipiPostazioneAutorizzati()

        End If


    End Sub

#End Region

End Class

' Shows, in a modal dialog, the workstations authorized for one problem type at level one, two or
' three, and lets the user add or remove those authorizations. The level comes from the stored
' identifiers. An empty second identifier means level one. Otherwise an empty third identifier
' means level two, and anything else means level three. Every loader, menu handler and caption
' uses that same three-way test. ShowDialogConDati must be called first because it stores the
' connection details and creates the SP helper the rest relies on. Each loader adds a marker line
' when a row with GUID_NULLO as workstation exists, then lists the specific workstations with a
' permitted flag computed by a database function.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

''' <summary>
''' All state lives in the private fields set by ShowDialogConDati; the loaders, row builders and
''' menu handlers read them but never change them, so the level chosen when the dialog opens stays
''' fixed until it closes.
''' </summary>
Public Class FormListaPostazioniAutorizzate

#Region " Costanti "
    ''' <summary>
    ''' The same name is given to the grid column when it is added and used to fetch each cell with
    ''' GrigliaDati.Item(name, row), so the two must stay identical.
    ''' </summary>
    Private Const COLONNA_DESCRIZIONE_POSTAZIONE As String = "DescrizionePostazione"
#End Region

#Region " Variabili Private "
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Read once when the dialog opens and passed on to the icon lookup for every permitted
    ''' workstation row.
    ''' </summary>
    Private VersioneDatabase_internal As System.Version
    ''' <summary>
    ''' Default only; ShowDialogConDati overwrites it, and it is handed to ModuliComuni and to the
    ''' add-element dialogs.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30
    Private SIDOrganizzazione_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    ''' <summary>
    ''' These three identifiers pick the level: only the first set gives level one, the first two
    ''' set give level two, and all three set give level three.
    ''' </summary>
    Private SIDTipoProblema1_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoProblema2_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    Private SIDTipoProblema3_internal As System.Guid = ModuloFunzioni.GUID_NULLO
    ''' <summary>
    ''' Created only in ShowDialogConDati; the loaders use it for the connection string and the menu
    ''' handlers use it for the add and remove procedures and their ErroreProcedura and
    ''' DescrizioneErrore results.
    ''' </summary>
    Private LogiXSP_internal As SP

    ''' <summary>
    ''' One column instance is kept for the life of the form and re-added to the grid on every
    ''' reload after the grid's columns are cleared.
    ''' </summary>
    Private ColonnaDescrizionePostazione As New DataGridViewImageAndTextColumn
#End Region

#Region " Localizzazione Controlli "
    ''' <summary>
    ''' Entry point for the dialog: it stores every value the Load handler and the menu items read,
    ''' and only then opens the form modally.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String,
                                 ByVal NomeDatabase As String,
                                 ByVal ConnectionTimeOut As Short,
                                 ByVal SIDOrganizzazione As System.Guid,
                                 ByVal SIDTipoProblema1 As System.Guid,
                                 ByVal SIDTipoProblema2 As System.Guid,
                                 ByVal SIDTipoProblema3 As System.Guid)
        ' The SP helper has to exist before the next line because the database version is read
        ' through it.
        LogiXSP_internal = New SP(ConnectionTimeOut)
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        ' Opens the SP helper's version query right away, so a bad server or database name
        ' surfaces here, before the form is shown.
        VersioneDatabase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer, NomeDatabase)
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        ' Blocks until the dialog closes; the Load event fires inside this call and so sees the
        ' fields set above.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sets the localized captions first, because their text depends on the level, then fills the
    ''' grid with the loader matching that level.
    ''' </summary>
    Private Sub FormListaOggettiHardwareAutorizzati_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Level test: with an empty second identifier the third is not looked at, so level one
        ' wins even if a third identifier was passed.
        If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
            CaricaTipiProblema1PostazioniAutorizzate()
        ElseIf SIDTipoProblema3_internal = ModuloFunzioni.GUID_NULLO Then
            CaricaTipiProblema2PostazioniAutorizzate()
        Else
            CaricaTipiProblema3PostazioniAutorizzate()
        End If
    End Sub

    ''' <summary>
    ''' Applies the localized captions; only the "add all" caption depends on the level, and levels
    ''' two and three share the same parent-object wording.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Lista_oggetti_autorizzati

        MenuItemAggiungi.Text = My.Resources.Aggiungi
        If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi
        ElseIf SIDTipoProblema3_internal = ModuloFunzioni.GUID_NULLO Then
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
        Else
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
        End If
        MenuItemAggiungiElemento.Text = My.Resources.Aggiungi_un_elemento_specifico
        MenuItemRimuoviElemento.Text = My.Resources.Rimuovi
        MenuItemAggiornaTabella.Text = My.Resources.Aggiorna
    End Sub
#End Region

#Region " Tipi Problema1 Postazioni Autorizzate "
    ''' <summary>
    ''' Level-one loader. It rebuilds the grid column, adds an "all workstations" line if the
    ''' GUID_NULLO marker row exists, then adds one line per specific workstation sorted by
    ''' description. Any failure shows the exception message and skips the remaining steps. The
    ''' connection is closed whenever it was opened.
    ''' </summary>
    Public Sub CaricaTipiProblema1PostazioniAutorizzate()
        Dim ContatoreColonne As Integer = 0
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim CommandString As String = ""
        Dim SwErrore As Boolean
        Dim SIDPostazione As System.Guid = ModuloFunzioni.GUID_NULLO
        Dim SwOggettoPermesso As Boolean = False

        ' A new connection is opened on each load and closed at the end of the method, so reloads
        ' after add or remove get fresh data.
        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' If the connection cannot be opened, the grid is left as it was and nothing else runs,
        ' not even the column rebuild.
        Try
            SqlConnection.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErrore = False Then
            ' The column is rebuilt before any query runs, so a later query failure leaves a grid
            ' with only its header.
            AggiungiTestataTabellaElementiAutorizzati()

            'Cerco se per questo tipo di problema tutte le postazioni sono autorizzate
            CommandString = "select SIDPostazione"
            CommandString = CommandString & " from TipiProblema1PostazioniAutorizzate"
            CommandString = CommandString & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            CommandString = CommandString & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            ' Matches only the marker row whose workstation identifier is GUID_NULLO; GUID values
            ' are quoted as string literals in their standard hyphenated form.
            CommandString = CommandString & "   and SIDPostazione = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            SqlCommand = New SqlCommand(CommandString, SqlConnection)
            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If SwErrore = False Then
                With SqlDataReader
                    ' At this level any number of marker rows produces a single "all workstations"
                    ' line, because only HasRows is checked.
                    If .HasRows = True Then
                        AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                    End If
                    ' The reader must be closed before the next ExecuteReader on this same
                    ' connection, which allows only one open reader at a time.
                    .Close()
                End With

                CommandString = "select TipiProblema1PostazioniAutorizzate.SIDPostazione,"
                ' The second column comes from a database function given the organization, the
                ' level-one type, GUID_NULLO for both lower levels, and the row's workstation; it
                ' is read back as a Boolean permitted flag.
                CommandString = CommandString & "   dbo.FNTipoProblemaPostazioneAutorizzata('" & SIDOrganizzazione_internal.ToString & "',"
                CommandString = CommandString & "         '" & SIDTipoProblema1_internal.ToString & "',"
                CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                CommandString = CommandString & "         TipiProblema1PostazioniAutorizzate.SIDPostazione)"
                CommandString = CommandString & " from TipiProblema1PostazioniAutorizzate"
                ' The inner join drops any authorization whose workstation is missing from
                ' Postazioni, and it also supplies the description used for ordering.
                CommandString = CommandString & " inner join Postazioni"
                CommandString = CommandString & "   on TipiProblema1PostazioniAutorizzate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                CommandString = CommandString & "   and TipiProblema1PostazioniAutorizzate.SIDPostazione = Postazioni.SIDPostazione"
                CommandString = CommandString & " where TipiProblema1PostazioniAutorizzate.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                CommandString = CommandString & "   and TipiProblema1PostazioniAutorizzate.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                ' Excludes the marker row already handled by the first query, so it is never
                ' listed twice.
                CommandString = CommandString & "   and TipiProblema1PostazioniAutorizzate.SIDPostazione <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                CommandString = CommandString & " order by Postazioni.DescrizionePostazione"
                SqlCommand = New SqlCommand(CommandString, SqlConnection)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If SwErrore = False Then
                    With SqlDataReader
                        If .HasRows = True Then
                            ' Column 0 is the workstation GUID and column 1 the permitted flag.
                            ' These reads sit outside the Try, so a NULL from the function would
                            ' raise an unhandled exception here.
                            Do While .Read = True
                                ContatoreColonne = 0
                                SIDPostazione = .GetGuid(ContatoreColonne)
                                ContatoreColonne = ContatoreColonne + 1
                                SwOggettoPermesso = .GetBoolean(ContatoreColonne)

                                ' Rows go into the grid in the SQL order, so the description sort
                                ' reaches the user without a grid sort.
                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermesso, SIDPostazione)
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If

            ' Sizing runs even after a query failure, since it sits outside the inner error
            ' checks.
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()

            SqlConnection.Close()
        End If
    End Sub
#End Region

#Region " Tipi Problema2 Postazioni Autorizzate "
    ''' <summary>
    ''' Level-two loader with the same steps as level one, but it filters on both the first and
    ''' second problem-type identifiers. Any failure shows the message and skips the rest. The
    ''' connection is closed whenever it opened.
    ''' </summary>
    Public Sub CaricaTipiProblema2PostazioniAutorizzate()
        Dim ContatoreColonne As Integer = 0
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim CommandString As String = ""
        Dim SwErrore As Boolean
        Dim SIDPostazione As System.Guid = ModuloFunzioni.GUID_NULLO
        Dim SwOggettoPermesso As Boolean = False
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErrore = False Then
            AggiungiTestataTabellaElementiAutorizzati()

            'Cerco se per questo tipo di problema tutte le postazioni sono autorizzate
            CommandString = "select SIDPostazione,"
            ' This marker query also calls the database function, passing the level-one type and
            ' GUID_NULLO for the two lower levels.
            CommandString = CommandString & "   dbo.FNTipoProblemaPostazioneAutorizzata('" & SIDOrganizzazione_internal.ToString & "',"
            CommandString = CommandString & "         '" & SIDTipoProblema1_internal.ToString & "',"
            CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
            CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
            CommandString = CommandString & "         SIDPostazione)"
            CommandString = CommandString & " from TipiProblema2PostazioniAutorizzate"
            CommandString = CommandString & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            CommandString = CommandString & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            CommandString = CommandString & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' Again only the GUID_NULLO marker row is matched, now scoped to the second-level type
            ' as well.
            CommandString = CommandString & "   and SIDPostazione = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            SqlCommand = New SqlCommand(CommandString, SqlConnection)
            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If SwErrore = False Then
                With SqlDataReader
                    If .HasRows = True Then
                        ' Each returned marker row adds one inherited line; the GUID and flag read
                        ' below do not change which line is added.
                        Do While .Read = True
                            ContatoreColonne = 0
                            SIDPostazione = .GetGuid(ContatoreColonne)
                            ContatoreColonne = ContatoreColonne + 1
                            SwOggettoPermesso = .GetBoolean(ContatoreColonne)

                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                        Loop
                    End If
                    ' Closed before the second query for the same one-reader-per-connection reason
                    ' as in the level-one loader.
                    .Close()
                End With

                CommandString = "select TipiProblema2PostazioniAutorizzate.SIDPostazione,"
                ' The function gets the same arguments as in the marker query: the organization,
                ' the level-one type, GUID_NULLO twice, then the row's workstation.
                CommandString = CommandString & "   dbo.FNTipoProblemaPostazioneAutorizzata('" & SIDOrganizzazione_internal.ToString & "',"
                CommandString = CommandString & "         '" & SIDTipoProblema1_internal.ToString & "',"
                CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                CommandString = CommandString & "         TipiProblema2PostazioniAutorizzate.SIDPostazione)"
                CommandString = CommandString & " from TipiProblema2PostazioniAutorizzate"
                CommandString = CommandString & " inner join Postazioni"
                CommandString = CommandString & "   on TipiProblema2PostazioniAutorizzate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                CommandString = CommandString & "   and TipiProblema2PostazioniAutorizzate.SIDPostazione = Postazioni.SIDPostazione"
                CommandString = CommandString & " where TipiProblema2PostazioniAutorizzate.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                CommandString = CommandString & "   and TipiProblema2PostazioniAutorizzate.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                ' The second-level filter is what separates these rows from level-one
                ' authorizations of the same first-level type.
                CommandString = CommandString & "   and TipiProblema2PostazioniAutorizzate.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                CommandString = CommandString & "   and TipiProblema2PostazioniAutorizzate.SIDPostazione <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                CommandString = CommandString & " order by Postazioni.DescrizionePostazione"
                SqlCommand = New SqlCommand(CommandString, SqlConnection)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If SwErrore = False Then
                    With SqlDataReader
                        If .HasRows = True Then
                            Do While .Read = True
                                ContatoreColonne = 0
                                SIDPostazione = .GetGuid(ContatoreColonne)
                                ContatoreColonne = ContatoreColonne + 1
                                SwOggettoPermesso = .GetBoolean(ContatoreColonne)

                                ' A false flag here makes the row builder show the workstation as
                                ' forbidden instead of hiding it.
                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermesso, SIDPostazione)
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If

            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()

            SqlConnection.Close()
        End If
    End Sub
#End Region

#Region " Tipi Problema3 Postazioni Autorizzate "
    ''' <summary>
    ''' Level-three loader. It follows the same sequence as the other two but filters on all three
    ''' problem-type identifiers. It also passes the level-two identifier to the database function.
    ''' </summary>
    Public Sub CaricaTipiProblema3PostazioniAutorizzate()
        Dim ContatoreColonne As Integer = 0
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim CommandString As String = ""
        Dim SwErrore As Boolean
        Dim SIDPostazione As System.Guid = ModuloFunzioni.GUID_NULLO
        Dim SwOggettoPermesso As Boolean = False
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            SqlConnection.Open()
        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If SwErrore = False Then
            AggiungiTestataTabellaElementiAutorizzati()

            'Cerco se per questo tipo di problema tutte le postazioni sono autorizzate
            CommandString = "select SIDPostazione,"
            ' Here the function receives the level-one and level-two types and GUID_NULLO for the
            ' third level, one level more than in the level-two loader.
            CommandString = CommandString & "   dbo.FNTipoProblemaPostazioneAutorizzata('" & SIDOrganizzazione_internal.ToString & "',"
            CommandString = CommandString & "         '" & SIDTipoProblema1_internal.ToString & "',"
            CommandString = CommandString & "         '" & SIDTipoProblema2_internal.ToString & "',"
            CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
            CommandString = CommandString & "         SIDPostazione)"
            CommandString = CommandString & " from TipiProblema3PostazioniAutorizzate"
            CommandString = CommandString & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            CommandString = CommandString & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            CommandString = CommandString & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            CommandString = CommandString & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            ' Matches the marker row only, scoped to all three problem types.
            CommandString = CommandString & "   and SIDPostazione = '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
            SqlCommand = New SqlCommand(CommandString, SqlConnection)
            Try
                SqlDataReader = SqlCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If SwErrore = False Then
                With SqlDataReader
                    If .HasRows = True Then
                        Do While .Read = True
                            ContatoreColonne = 0
                            SIDPostazione = .GetGuid(ContatoreColonne)
                            ContatoreColonne = ContatoreColonne + 1
                            SwOggettoPermesso = .GetBoolean(ContatoreColonne)

                            ' As at level two, each marker row returned adds one inherited line.
                            AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                        Loop
                    End If
                    .Close()
                End With

                ' Lists the specific workstations for this third-level type in description order,
                ' excluding the marker row.
                CommandString = "select TipiProblema3PostazioniAutorizzate.SIDPostazione,"
                CommandString = CommandString & "   dbo.FNTipoProblemaPostazioneAutorizzata('" & SIDOrganizzazione_internal.ToString & "',"
                CommandString = CommandString & "         '" & SIDTipoProblema1_internal.ToString & "',"
                CommandString = CommandString & "         '" & SIDTipoProblema2_internal.ToString & "',"
                CommandString = CommandString & "         '" & ModuloFunzioni.GUID_NULLO.ToString & "',"
                CommandString = CommandString & "         TipiProblema3PostazioniAutorizzate.SIDPostazione)"
                CommandString = CommandString & " from TipiProblema3PostazioniAutorizzate"
                CommandString = CommandString & " inner join Postazioni"
                CommandString = CommandString & "   on TipiProblema3PostazioniAutorizzate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                CommandString = CommandString & "   and TipiProblema3PostazioniAutorizzate.SIDPostazione = Postazioni.SIDPostazione"
                CommandString = CommandString & " where TipiProblema3PostazioniAutorizzate.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                CommandString = CommandString & "   and TipiProblema3PostazioniAutorizzate.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                CommandString = CommandString & "   and TipiProblema3PostazioniAutorizzate.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                ' Filtering on all three identifiers keeps authorizations of sibling third-level
                ' types out of the list.
                CommandString = CommandString & "   and TipiProblema3PostazioniAutorizzate.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                CommandString = CommandString & "   and TipiProblema3PostazioniAutorizzate.SIDPostazione <> '" & ModuloFunzioni.GUID_NULLO.ToString & "'"
                CommandString = CommandString & " order by Postazioni.DescrizionePostazione"
                SqlCommand = New SqlCommand(CommandString, SqlConnection)
                Try
                    SqlDataReader = SqlCommand.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If SwErrore = False Then
                    With SqlDataReader
                        If .HasRows = True Then
                            Do While .Read = True
                                ContatoreColonne = 0
                                SIDPostazione = .GetGuid(ContatoreColonne)
                                ContatoreColonne = ContatoreColonne + 1
                                SwOggettoPermesso = .GetBoolean(ContatoreColonne)

                                ' Each call reads the workstation description separately through
                                ' ModuliComuni before the row is shown.
                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermesso, SIDPostazione)
                            Loop
                        End If
                        .Close()
                    End With
                End If
            End If

            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()

            SqlConnection.Close()
        End If
    End Sub
#End Region

#Region " Aggiungi Riga Tabella Oggetti hardware Autorizzati "
    ''' <summary>
    ''' Resets the grid to the single image-and-text description column that both row builders
    ''' expect to find by name.
    ''' </summary>
    Public Sub AggiungiTestataTabellaElementiAutorizzati()
        ' Clearing first stops reloads from stacking duplicate columns, and it lets the reused
        ' column instance be added again.
        GrigliaDati.Columns.Clear()

        ColonnaDescrizionePostazione.ValueType = "".GetType
        ' FontStyle.Regular is zero, so OR-ing it in keeps the grid font's style unchanged; only
        ' the forbidden rows later add Strikeout.
        ColonnaDescrizionePostazione.DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
        ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
        ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizionePostazione.HeaderText = My.Resources.Descrizione_postazione
        ColonnaDescrizionePostazione.Name = COLONNA_DESCRIZIONE_POSTAZIONE
        ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Automatic sorting lets the user re-sort by clicking the header, which overrides the
        ' description order from the query.
        ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDati.Columns.Add(ColonnaDescrizionePostazione)
    End Sub

    ''' <summary>
    ''' Adds the marker line that means every workstation is covered. Its Tag carries GUID_NULLO as
    ''' the workstation, so removing this line passes GUID_NULLO to the remove procedure and deletes
    ''' the marker authorization.
    ''' </summary>
    Public Sub AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
        Dim Icone As New Icone
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim DataGridViewCellImageAndTextColonna As DataGridViewImageAndTextCell

        Dim ContatoreRighe As Integer
        ' Rows.Add returns the new row's index, which is used both for the row and to fetch its
        ' cell by column name.
        ContatoreRighe = GrigliaDati.Rows.Add()
        With GrigliaDati.Rows.Item(ContatoreRighe)
            PuntatoreOggettoPostazione = New PuntatoreOggettoPostazione(SIDOrganizzazione_internal, ModuloFunzioni.GUID_NULLO)
            ' The Tag is what MenuItemRimuoviElemento_Click reads back, so every row the grid
            ' holds must carry a PuntatoreOggettoPostazione.
            .Tag = PuntatoreOggettoPostazione

            DataGridViewCellImageAndTextColonna = GrigliaDati.Item(COLONNA_DESCRIZIONE_POSTAZIONE, ContatoreRighe)
            DataGridViewCellImageAndTextColonna.Immagine = Icone.ImageListIconeDinamiche_internal.Images.Item(Icone.IMMAGINE_POSTAZIONE)
            ' At level one the line reads as all workstations; at levels two and three it reads as
            ' all those authorized for the parent object.
            If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
                DataGridViewCellImageAndTextColonna.Testo = My.Resources.TUTTE_LE_POSTAZIONI
            Else
                DataGridViewCellImageAndTextColonna.Testo = My.Resources.TUTTE_LE_POSTAZIONI_AUTORIZZATE_PER_L_OGGETTO_GENITORE
            End If
        End With
    End Sub

    ''' <summary>
    ''' Adds one specific workstation line. A true flag shows the workstation's dynamic icon with
    ''' plain text. A false flag shows the forbidden icon with struck-out grey text. Both cases use
    ''' the description read through ModuliComuni.
    ''' </summary>
    Public Sub AggiungiRigaTabellaElementiAutorizzati(ByVal SwOggettoPermesso As Boolean,
                                                      ByVal SIDPostazione As System.Guid)
        Dim Icone As New Icone
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione
        Dim DataGridViewCellImageAndTextColonna As DataGridViewImageAndTextCell
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        Dim ContatoreRighe As Integer
        ContatoreRighe = GrigliaDati.Rows.Add()
        With GrigliaDati.Rows.Item(ContatoreRighe)
            ' The Tag pairs the organization with this workstation, and the remove handler reads
            ' it back to call the matching procedure.
            PuntatoreOggettoPostazione = New PuntatoreOggettoPostazione(SIDOrganizzazione_internal, SIDPostazione)
            .Tag = PuntatoreOggettoPostazione

            DataGridViewCellImageAndTextColonna = GrigliaDati.Item(COLONNA_DESCRIZIONE_POSTAZIONE, ContatoreRighe)
            If SwOggettoPermesso = True Then
                ' The icon index comes from Icone.CodiceIconaDinamicaPerSIDPostazione, which is
                ' given the database version captured when the dialog opened.
                DataGridViewCellImageAndTextColonna.Immagine = Icone.ImageListIconeDinamiche_internal.Images.Item(
                    Icone.CodiceIconaDinamicaPerSIDPostazione(NomeServer_internal,
                                                              NomeDatabase_internal,
                                                              VersioneDatabase_internal,
                                                              SIDOrganizzazione_internal,
                                                              SIDPostazione))
                DataGridViewCellImageAndTextColonna.Testo = ModuliComuni.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione)
            Else
                DataGridViewCellImageAndTextColonna.Immagine = Icone.ImageListIconeDinamiche_internal.Images.Item(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                ' Strikeout is OR-ed onto the grid font's existing style, so a bold grid font
                ' would give bold struck-out text on forbidden rows.
                DataGridViewCellImageAndTextColonna.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Strikeout)
                DataGridViewCellImageAndTextColonna.ColoreTesto = Brushes.Gray
                DataGridViewCellImageAndTextColonna.Testo = ModuliComuni.LeggiDescrizionePostazione(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDPostazione)
            End If
        End With
    End Sub
#End Region

#Region " Eventi GrigliaDati "
    Private Sub GrigliaDati_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick
    End Sub

    ''' <summary>
    ''' Right or left clicking a data row selects it and enables removal. Header clicks arrive with
    ''' RowIndex -1 and disable removal, so removal only ever works on a selected data row.
    ''' </summary>
    Private Sub GrigliaDati_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDati.CellMouseDown
        ' Gives the form focus before the row selection changes.
        Me.Select()
        If e.RowIndex >= 0 Then
            GrigliaDati.Rows.Item(e.RowIndex).Selected = True
            MenuItemRimuoviElemento.Enabled = True
        Else
            MenuItemRimuoviElemento.Enabled = False
        End If
    End Sub

    Private Sub GrigliaDati_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDati.MouseDown
        Dim Point As System.Drawing.Point

        'Pull the coordinates from the MouseEventArgs. By using these coordinates,
        'You can determine whether or not the mouse was clicked on a line or a
        'DataGirdView row. If it was in a row, then you can pull the mouse click
        'coordinates out of the MouseDown event and determine which row is selected
        'easily.
        Point.X = e.X
        Point.Y = e.Y

        ' When no child control such as a scroll bar lies under the pointer, adding and refreshing
        ' are enabled and removal is turned off until a cell click turns it back on.
        If GrigliaDati.GetChildAtPoint(Point) Is Nothing Then
            MenuItemAggiungi.Enabled = True
            MenuItemRimuoviElemento.Enabled = False
            MenuItemAggiornaTabella.Enabled = True
        End If
    End Sub
#End Region

#Region " menu contestuale GrigliaDati"
    ''' <summary>
    ''' Removes the selected authorization after confirmation, calling the level-specific remove
    ''' procedure with the workstation GUID taken from the row's Tag. On success only that grid row
    ''' is dropped; the grid is not reloaded.
    ''' </summary>
    Private Sub MenuItemRimuoviElemento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemRimuoviElemento.Click
        Dim ContatoreRighe As Integer
        Dim SIDPostazione As System.Guid = ModuloFunzioni.GUID_NULLO

        ' Requires a selected row, which the cell mouse-down handler provides before it enables
        ' this menu item.
        ContatoreRighe = GrigliaDati.SelectedRows.Item(0).Index

        If ContatoreRighe >= 0 And ContatoreRighe < GrigliaDati.Rows.Count Then
            ' For the marker line this yields GUID_NULLO, so the procedure removes the "all
            ' workstations" authorization itself.
            SIDPostazione = CType(GrigliaDati.Rows.Item(ContatoreRighe).Tag, PuntatoreOggettoPostazione).SIDPostazione

            If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo, MsgBoxStyle), My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' The same level test as the loaders, so the remove procedure always matches the
                ' table the grid was filled from.
                If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
                    LogiXSP_internal.SPTipoProblema1RimuoviPostazioneAutorizzata(NomeServer_internal,
                                                                                 NomeDatabase_internal,
                                                                                 False,
                                                                                 SIDOrganizzazione_internal,
                                                                                 SIDTipoProblema1_internal,
                                                                                 SIDPostazione)
                ElseIf SIDTipoProblema3_internal = ModuloFunzioni.GUID_NULLO Then
                    LogiXSP_internal.SPTipoProblema2RimuoviPostazioneAutorizzata(NomeServer_internal,
                                                                                 NomeDatabase_internal,
                                                                                 False,
                                                                                 SIDOrganizzazione_internal,
                                                                                 SIDTipoProblema1_internal,
                                                                                 SIDTipoProblema2_internal,
                                                                                 SIDPostazione)
                Else
                    LogiXSP_internal.SPTipoProblema3RimuoviPostazioneAutorizzata(NomeServer_internal,
                                                                                 NomeDatabase_internal,
                                                                                 False,
                                                                                 SIDOrganizzazione_internal,
                                                                                 SIDTipoProblema1_internal,
                                                                                 SIDTipoProblema2_internal,
                                                                                 SIDTipoProblema3_internal,
                                                                                 SIDPostazione)
                End If
                ' The SP helper reports failures through ErroreProcedura and DescrizioneErrore,
                ' not through exceptions, so this check must follow the call.
                If LogiXSP_internal.ErroreProcedura = True Then
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' The row is removed by its current selection, not by the index read earlier,
                    ' so both refer to the same row only if the selection has not changed during
                    ' the message boxes.
                    GrigliaDati.Rows.Remove(GrigliaDati.SelectedRows.Item(0))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds the authorization for every workstation by passing GUID_NULLO as the workstation, which
    ''' writes the marker row the loaders look for. On success it reloads the grid so the marker
    ''' line appears.
    ''' </summary>
    Private Sub MenuItemAggiungiTuttiGliElementi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAggiungiTuttiGliElementi.Click
        If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
            LogiXSP_internal.SPTipoProblema1AggiungiPostazioneAutorizzata(NomeServer_internal,
                                                                          NomeDatabase_internal,
                                                                          False,
                                                                          SIDOrganizzazione_internal,
                                                                          SIDTipoProblema1_internal,
                                                                          ModuloFunzioni.GUID_NULLO)
            ' The grid is reloaded only when the procedure reports no error; otherwise it stays as
            ' it was and the error text is shown.
            If LogiXSP_internal.ErroreProcedura = True Then
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema1PostazioniAutorizzate()
            End If
        ElseIf SIDTipoProblema3_internal = ModuloFunzioni.GUID_NULLO Then
            LogiXSP_internal.SPTipoProblema2AggiungiPostazioneAutorizzata(NomeServer_internal,
                                                                          NomeDatabase_internal,
                                                                          False, SIDOrganizzazione_internal,
                                                                          SIDTipoProblema1_internal,
                                                                          SIDTipoProblema2_internal,
                                                                          ModuloFunzioni.GUID_NULLO)
            If LogiXSP_internal.ErroreProcedura = True Then
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema2PostazioniAutorizzate()
            End If
        Else
            LogiXSP_internal.SPTipoProblema3AggiungiPostazioneAutorizzata(NomeServer_internal,
                                                                          NomeDatabase_internal,
                                                                          False, SIDOrganizzazione_internal,
                                                                          SIDTipoProblema1_internal,
                                                                          SIDTipoProblema2_internal,
                                                                          SIDTipoProblema3_internal,
                                                                          ModuloFunzioni.GUID_NULLO)
            If LogiXSP_internal.ErroreProcedura = True Then
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema3PostazioniAutorizzate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a picker to add one workstation: level one uses a search-based list, and levels two
    ''' and three use a list of workstations inherited from the parent. The grid is reloaded only
    ''' when the picker returns True.
    ''' </summary>
    Private Sub MenuItemAggiungiElemento_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAggiungiElemento.Click
        If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
            Dim ListaAggiungiElementoEreditatoTuttiGliElementi As New FormListaAggiungiElementoAutorizzatoTuttiGliElementi
            ' All three identifiers are passed even at level one, where the second and third are
            ' GUID_NULLO.
            If ListaAggiungiElementoEreditatoTuttiGliElementi.ShowDialogConDati(NomeServer_internal,
                                                                                NomeDatabase_internal,
                                                                                ConnectionTimeOut_internal,
                                                                                TipoRicerca.CERCA_POSTAZIONE,
                                                                                SIDOrganizzazione_internal,
                                                                                SIDTipoProblema1_internal,
                                                                                SIDTipoProblema2_internal,
                                                                                SIDTipoProblema3_internal) = True Then
                CaricaTipiProblema1PostazioniAutorizzate()
            End If
        ElseIf SIDTipoProblema3_internal = ModuloFunzioni.GUID_NULLO Then
            ' Levels two and three share this picker and differ only in which loader runs
            ' afterwards.
            Dim ListaAggiungiElementoEreditato As New FormListaAggiungiPostazioneEreditata
            If ListaAggiungiElementoEreditato.ShowDialogConDati(NomeServer_internal,
                                                                NomeDatabase_internal,
                                                                ConnectionTimeOut_internal,
                                                                SIDOrganizzazione_internal,
                                                                SIDTipoProblema1_internal,
                                                                SIDTipoProblema2_internal,
                                                                SIDTipoProblema3_internal) = True Then
                CaricaTipiProblema2PostazioniAutorizzate()
            End If
        Else
            Dim ListaAggiungiElementoEreditato As New FormListaAggiungiPostazioneEreditata
            If ListaAggiungiElementoEreditato.ShowDialogConDati(NomeServer_internal,
                                                                NomeDatabase_internal,
                                                                ConnectionTimeOut_internal,
                                                                SIDOrganizzazione_internal,
                                                                SIDTipoProblema1_internal,
                                                                SIDTipoProblema2_internal,
                                                                SIDTipoProblema3_internal) = True Then
                CaricaTipiProblema3PostazioniAutorizzate()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database for the current level, the same way the Load handler
    ''' does.
    ''' </summary>
    Private Sub MenuItemAggiornaTabella_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemAggiornaTabella.Click
        If SIDTipoProblema2_internal = ModuloFunzioni.GUID_NULLO Then
            CaricaTipiProblema1PostazioniAutorizzate()
        ElseIf SIDTipoProblema3_internal = ModuloFunzioni.GUID_NULLO Then
            CaricaTipiProblema2PostazioniAutorizzate()
        Else
            CaricaTipiProblema3PostazioniAutorizzate()
        End If
    End Sub
#End Region

End Class

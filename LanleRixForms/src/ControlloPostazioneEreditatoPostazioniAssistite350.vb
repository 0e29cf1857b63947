' A user control that shows the workstations assisted by one workstation, reading
' PostazioniAssistenti joined to Postazioni, and lets the user add, remove, refresh and open them.
' CaricaDati stores the organisation and workstation identifiers and marks the data as loaded but
' not rendered. RenderizzaControllo then fills the grid once, either at the end of CaricaDati when
' rendering was already requested or later when it is called. Each reload rebuilds the grid's
' single image-and-text column. On a connection or query error the grid instead shows one red row
' with the error text and is disabled. Add and remove go through the inherited LogiXSP_inherited
' stored-procedure calls and check its ErroreProcedura flag.
Imports System.Data.SqlClient
Imports LanleRix.ImageControls

Public Class ControlloPostazioneEreditatoPostazioniAssistite350
    Inherits _ControlloOggettoGenerico350
    Private SIDPostazione_internal As Guid
    ''' <summary>
    ''' The grid's only column. A successful load recreates it each time, while the error layout
    ''' reuses it if it already exists.
    ''' </summary>
    Private ColonnaDescrizionePostazioneAssistita_internal As DataGridViewImageAndTextColumn
    ''' <summary>
    ''' Both header builders give the column this name, so the row builders can find the cell's
    ''' index whichever layout is active.
    ''' </summary>
    Private Const NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTITA As String = "DescrizionePostazioneAssistita"

#Region "Funzioni e sub sovrascrivibili"
    ''' <summary>
    ''' The loading flag is held true while the fields are set. SwDatiCaricati is set true and
    ''' SwControlloRenderizzato false, so the next RenderizzaControllo reloads the grid. Calling
    ''' CaricaDati again with other identifiers makes the grid load again on the next render.
    ''' </summary>
    Public Overloads Sub CaricaDati(ByVal NomeServer As String,
                                    ByVal NomeDatabase As String,
                                    ByVal ConnectionTimeOut As Int16,
                                    ByVal SIDOrganizzazione As Guid,
                                    ByVal SIDPostazione As Guid)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False

        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDPostazione_internal = SIDPostazione

        ' Only the enabled state changes here; rendering still goes ahead and the query then runs
        ' with the null identifier.
        If SIDPostazione_internal = ModuloFunzioni.GUID_NULLO Then
            Me.ControlloAbilitato = False
        End If

        SwControlloInCaricamento_inherited = False

        'Se lo swtico che chiede di renderizzare il controllo è già stato attivato
        'renderizzo il controllo
        If SwControlloDaRenderizzare_inherited Then
            RenderizzaControllo()
        End If
    End Sub

    ''' <summary>
    ''' Runs the base render first. If CaricaDati has not been called, it only shows the "not
    ''' initialised" label. The grid is loaded only on the first render after CaricaDati; later
    ''' calls do nothing until CaricaDati resets the flag, which is why the refresh button calls
    ''' CaricaTabellaPostazioniAssistite directly.
    ''' </summary>
    Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()

        SwControlloInCaricamento_inherited = True

        'Se il controllo non è stato inizializzato non lo renderizzo
        If Not SwDatiCaricati_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False

            If Not SwControlloRenderizzato_inherited Then
                SwControlloRenderizzato_inherited = True

                ' Debug aid that names the control each time a real render happens.
                If SwDebug Then
                    MsgBox("Render! " + Me.Name)
                End If

                CaricaTabellaPostazioniAssistite()
            End If
        End If

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' After the base class sets its focus, focus moves to the add button.
    ''' </summary>
    Public Overloads Overrides Sub SetFocusIniziale()
        MyBase.SetFocusIniziale()
        ButtonAggiungiPostazioneAssistita.Focus()
    End Sub

#End Region

    Private Sub ControlloPostazioneEreditatoPostazioniAssistite350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Aggiungere qualunque codice di inizializzazione del controllo dopo la chiamata a InitializeComponent()

        GlobalizzaControlli()
        LabelDescrizioneTabellaPostazioniAssistite.BackColor = Color.Transparent

        'Assegno i TabIndex alla tabella postazioni assistite e ai suoi bottoni
        Dim i As Integer = 0
        ' Tab order follows the visual order: grid 0, add 1, remove 2, refresh 3.
        GrigliaElencoPostazioniAssistite.TabIndex = i
        i = i + 1
        ButtonAggiungiPostazioneAssistita.TabIndex = i
        i = i + 1
        ButtonRimuoviPostazioneAssistita.TabIndex = i
        i = i + 1
        ButtonAggiornaTabellaPostazioniAssistite.TabIndex = i
    End Sub

    Private Sub GlobalizzaControlli()
        LabelDescrizioneTabellaPostazioniAssistite.Text = My.Resources.Postazioni_assistite
    End Sub

    ''' <summary>
    ''' Clears the rows and opens a new connection on every call. There are three outcomes. If the
    ''' open fails, the error layout is shown and there is no connection to close. If the query
    ''' fails, the error layout is shown and the connection is closed. On success, the header is
    ''' built and one row is added per record. The Finally closes the reader and connection even if
    ''' adding a row throws. Rows are resized at the end on every path.
    ''' </summary>
    Private Sub CaricaTabellaPostazioniAssistite()
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim cn As SqlClient.SqlConnection
        Dim cm As SqlClient.SqlCommand
        Dim res As SqlClient.SqlDataReader = Nothing

        Dim StrSQL As String = ""
        Dim SIDPostazioneAssistito As Guid
        Dim SIDTipoPostazioneAssistito As Guid
        Dim DescrizioneAssistito As String = ""

        GrigliaElencoPostazioniAssistite.Rows.Clear()

        cn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            cn.Open()
        Catch ex As Exception
            ' Errors are captured instead of rethrown, so the message ends up in the grid rather
            ' than in an exception dialog.
            SwErrore = True
            DescrizioneErrore = ex.Message
        End Try

        'Eseguo la query solo se la connessione è andata a buon fine
        If Not SwErrore Then
            'Vado a leggere le informazioni
            StrSQL = "Select PostazioniAssistenti.SIDPostazione, Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione"
            StrSQL = StrSQL + " from PostazioniAssistenti"

            ' The join matches both organisation and workstation, so the type and description come
            ' from the same organisation. The where clause picks rows where the loaded workstation
            ' is the assistant and returns the assisted ones, sorted by description.
            StrSQL = StrSQL + " inner join Postazioni"
            StrSQL = StrSQL + "   on PostazioniAssistenti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            StrSQL = StrSQL + "   and PostazioniAssistenti.SIDPostazione = Postazioni.SIDPostazione"

            StrSQL = StrSQL + " where PostazioniAssistenti.SIDOrganizzazione = @SIDOrganizzazione"
            StrSQL = StrSQL + "   and PostazioniAssistenti.SIDPostazioneAssistente = @SIDPostazioneAssistente"

            StrSQL = StrSQL + " order by Postazioni.DescrizionePostazione"

            cm = New SqlClient.SqlCommand(StrSQL, cn)
            ' Values are bound as parameters rather than concatenated into the SQL text.
            cm.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            cm.Parameters.AddWithValue("@SIDPostazioneAssistente", SIDPostazione_internal)

            Try
                res = cm.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            'Gestco l'errore
            If Not SwErrore Then
                AggiungiTestataTabellaPostazioniAssistite()
                Try
                With res
                    ' Ordinals follow the SELECT order: 0 is the assisted workstation, 1 its type,
                    ' 2 its description, which is trimmed before display.
                    If .HasRows Then
                        Do While .Read
                            SIDPostazioneAssistito = .GetGuid(0)
                            SIDTipoPostazioneAssistito = .GetGuid(1)
                            DescrizioneAssistito = Trim(.GetString(2))

                            AggiungiRigaTabellaPostazioniAssistite(SIDPostazioneAssistito, SIDTipoPostazioneAssistito, DescrizioneAssistito)
                        Loop
                    End If
                End With
                Finally
                res.Close()
                res = Nothing
                cn.Close()
                End Try
            Else
                AggiungiTestataTabellaPostazioniAssistiteAccessoNegato(DescrizioneErrore)
                cn.Close()
            End If
        Else
            AggiungiTestataTabellaPostazioniAssistiteAccessoNegato(DescrizioneErrore)
        End If

        GrigliaElencoPostazioniAssistite.AutoResizeRows()
    End Sub

#Region "Grigla elenco postazioni assistite"
    ''' <summary>
    ''' Replaces any previous columns, including the error layout, with a new column headed from
    ''' resources with a minimum width of 400. It re-enables the grid, which the error layout
    ''' disables.
    ''' </summary>
    Private Sub AggiungiTestataTabellaPostazioniAssistite()
        'Variabile che uso per risistemare la tabella
        Dim g As DataGridView

        'Creo le colonne della tabella
        ColonnaDescrizionePostazioneAssistita_internal = New DataGridViewImageAndTextColumn()

        g = GrigliaElencoPostazioniAssistite
        g.Columns.Clear()
        g.Rows.Clear()

        'Setto le singole colonne
        With ColonnaDescrizionePostazioneAssistita_internal
            .MinimumWidth = 400
            .ValueType = "".GetType
            ' FontStyle.Regular is 0, so Or-ing it keeps the grid's own style; for example, a Bold
            ' grid font stays Bold.
            .DefaultCellStyle.Font = New Font(g.Font, g.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Postazione
            .Name = NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTITA
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

            g.Columns.Add(ColonnaDescrizionePostazioneAssistita_internal)
        End With

        g.AutoResizeColumns()
        g.AutoResizeRows()
        g.Enabled = True

        'Pulisco la memoria
        g = Nothing
    End Sub

    ''' <summary>
    ''' Error layout: one column headed Errore and one row showing the message in red with the
    ''' forbidden-workstation icon. The grid is then disabled so that row cannot be selected or
    ''' double-clicked.
    ''' </summary>
    Private Sub AggiungiTestataTabellaPostazioniAssistiteAccessoNegato(ByVal StringaErrore As String)
        'Variabile che uso per risistemare la tabella
        Dim g As DataGridView

        g = GrigliaElencoPostazioniAssistite
        g.Columns.Clear()
        g.Rows.Clear()

        'Creo la colonna se non è ancora stata creata
        If ColonnaDescrizionePostazioneAssistita_internal Is Nothing Then
            ColonnaDescrizionePostazioneAssistita_internal = New DataGridViewImageAndTextColumn()
        End If

        'Setto le singole colonne
        With ColonnaDescrizionePostazioneAssistita_internal
            .ValueType = "".GetType
            .DefaultCellStyle.Font = New Font(g.Font, g.Font.Style Or FontStyle.Regular)
            .HeaderText = My.Resources.Errore
            .Name = NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTITA
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

            g.Columns.Add(ColonnaDescrizionePostazioneAssistita_internal)
        End With

        Dim indice As Integer

        'Aggiungo un riga arbitraria
        indice = g.Rows.Add()
        With g.Rows(indice)
            Dim CellaTipoOrganizzazione As DataGridViewImageAndTextCell
            ' The cell is found through the column name, cast to the image-and-text cell, and
            ' filled through its Testo and Immagine properties.
            CellaTipoOrganizzazione = GrigliaElencoPostazioniAssistite(g.Columns(NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTITA).Index, indice)
            With CellaTipoOrganizzazione
                .Style.ForeColor = Color.Red

                .Testo = StringaErrore
                .Immagine = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_POSTAZIONE_VIETATA)
            End With
        End With

        g.AutoResizeColumns()
        g.Enabled = False

        'Pulisco la memoria
        g = Nothing
    End Sub

    ''' <summary>
    ''' Adds one row per assisted workstation. Its Tag holds the assisted workstation's SID, which
    ''' the remove and double-click handlers read back. The icon index is looked up from the
    ''' workstation type. Rows and columns are resized after each added row, so the cost grows with
    ''' the number of rows.
    ''' </summary>
    Private Sub AggiungiRigaTabellaPostazioniAssistite(ByVal SIDPostazioneAssistito As Guid,
                                                              ByVal SIDTipoPostazioneAssistito As Guid,
                                                              ByVal DescrizioneAssistito As String)
        'Variabile che uso per risistemare la tabella
        Dim g As DataGridView

        g = GrigliaElencoPostazioniAssistite
        Dim indice As Integer

        'Aggiungo una riga arbitraria
        indice = g.Rows.Add()
        With g.Rows(indice)
            .Tag = SIDPostazioneAssistito
            .MinimumHeight = 22

            Dim CellaIconaTipoPostazioneAssistita As DataGridViewImageAndTextCell
            CellaIconaTipoPostazioneAssistita = GrigliaElencoPostazioniAssistite(g.Columns(NOME_COLONNA_DESCRIZIONE_POSTAZIONE_ASSISTITA).Index, indice)
            With CellaIconaTipoPostazioneAssistita
                .Immagine = Icone_inherited.ImageListDinamica.Images(Icone_inherited.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, SIDTipoPostazioneAssistito))
                .Testo = DescrizioneAssistito
            End With

            'Ridimensiono la cella
            g.AutoResizeRows()
        End With

        g.AutoResizeColumns()

        'Pulisco la memoria
        g = Nothing
    End Sub

    ''' <summary>
    ''' Opens the search dialog; a GUID_NULLO result means nothing was chosen. The chosen
    ''' workstation is passed as the assisted one and the loaded workstation as the assistant,
    ''' matching the query. On success, the whole grid is reloaded before the confirmation is shown.
    ''' </summary>
    Private Sub ButtonAggiungiPostazioneAssistita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAggiungiPostazioneAssistita.Click
        Dim FormRicercaPostazioneObj As FormRicercaPostazione
        FormRicercaPostazioneObj = New FormRicercaPostazione()

        Dim SIDPostazione As Guid
        SIDPostazione = FormRicercaPostazioneObj.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited)

        If SIDPostazione <> ModuloFunzioni.GUID_NULLO Then
            'Aggiungo la postazione Assistente
            LogiXSP_inherited.SPPostazioneAssistenteAggiungi(NomeServer_inherited, NomeDatabase_inherited, False,
                                                             SIDOrganizzazione_inherited, SIDPostazione, SIDPostazione_internal)


            If Not LogiXSP_inherited.ErroreProcedura Then
                'Aggiorno la tabella
                CaricaTabellaPostazioniAssistite()

                'Confermo l'avvenuto aggiornamento all'utente
                MsgBox(My.Resources.La_postazione_assistita_è_stata_aggiunta_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works only when the grid has rows. It takes the SID from the current row's Tag and asks for
    ''' confirmation showing that row's first cell text trimmed. After a successful removal, only
    ''' that row is removed locally instead of reloading from the database.
    ''' </summary>
    Private Sub ButtonRimuoviPostazioneAssistita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviPostazioneAssistita.Click
        Dim SIDPostazioneAssistito As Guid = ModuloFunzioni.GUID_NULLO

        'Recupero il SID del tipo postazione solo se la riga selezionata esiste
        If GrigliaElencoPostazioniAssistite.Rows.Count > 0 Then
            If GrigliaElencoPostazioniAssistite.CurrentRow.Index >= 0 Then
                SIDPostazioneAssistito = CType(GrigliaElencoPostazioniAssistite.Rows(GrigliaElencoPostazioniAssistite.CurrentRow.Index).Tag, Guid)

                If MsgBox(My.Resources.Confermi_la_rimozione_della_postazione_assistita + " '" + Trim(GrigliaElencoPostazioniAssistite.CurrentRow.Cells(0).Value) + "'?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    'Rimuovo la postazione assistita selezionata
                    LogiXSP_inherited.SPPostazioneAssistenteRimuovi(NomeServer_inherited, NomeDatabase_inherited, False,
                                                                    SIDOrganizzazione_inherited, SIDPostazioneAssistito, SIDPostazione_internal)


                    If Not LogiXSP_inherited.ErroreProcedura Then
                        'Confermo l'avvenuto aggiornamento all'utente
                        MsgBox(My.Resources.La_postazione_assistita_è_stata_rimossa_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)

                        'Aggiorno la tabella
                        GrigliaElencoPostazioniAssistite.Rows.Remove(GrigliaElencoPostazioniAssistite.CurrentRow)
                    Else
                        MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads regardless of the render flags.
    ''' </summary>
    Private Sub ButtonAggiornaTabellaPostazioniAssistite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiornaTabellaPostazioniAssistite.Click
        CaricaTabellaPostazioniAssistite()
    End Sub

    ''' <summary>
    ''' The SID is read from the current row's Tag. The inherited event is raised only when
    ''' e.RowIndex is at least 0, so double-clicking the column header raises nothing.
    ''' </summary>
    Private Sub GrigliaElencoPostazioniAssistite_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoPostazioniAssistite.CellDoubleClick
        Dim SIDPostazioneAssistito As Guid

        'Se ci sono righe, seleziono la riga corrente
        If GrigliaElencoPostazioniAssistite.RowCount > 0 Then
            SIDPostazioneAssistito = CType(GrigliaElencoPostazioniAssistite.CurrentRow.Tag, Guid)

            'Lancio l'evento
            If e.RowIndex >= 0 Then
                EseguiEventoClasseBaseRichiestaModificaPuntatoreOggetto(SIDPostazioneAssistito)
            End If
        End If
    End Sub
#End Region

End Class

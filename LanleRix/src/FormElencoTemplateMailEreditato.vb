' Lists the mail message templates stored in ConfigurazioneMailModelliMessaggio in an MDI child
' grid, and lets the user filter, create, edit and delete them. ShowNoDialogConDati initializes
' the connection settings once and shows the form. CaricaTabellaModelliMessaggioAsincrona then
' rebuilds the columns, runs a count query and a data query asynchronously while pumping messages,
' and adds one row per record. Each row's Tag holds an OggettoModelloMail key, which the edit and
' delete handlers read back from the selected row. Six filter switches feed both SQL strings and
' the menu state, and two flags block reentrant loads and stop work once closing starts.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Diagnostics
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

''' <summary>
''' Overrides the Esegui hooks of FormMDIChildGenerico. Each override calls the base version first,
''' so the shared behavior runs before the template-specific handling here.
''' </summary>
Public Class FormElencoTemplateMailEreditato
    Inherits LanleRix.FormMDIChildGenerico

    Private ValoreRitorno_internal As Boolean = True

    ''' <summary>
    ''' Set by the first InizializzaControllo call. Later calls keep the first server name, database
    ''' name and helper objects, even when different arguments are passed.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Both dialogs are created on first use and then kept in these fields. The same instance is
    ''' shown again each time the user creates or edits a template from this form.
    ''' </summary>
    Private FinestraModelloModifica_internal As FormProprietàEMailServer350ModelloModifica
    Private FinestraWizardModelloCrea_internal As FormProprietàEMailServer350WizardModelloCrea

    ' Variabili contenenti lo stato dei filtri utilizzati per l'estrazione della lista
    Private SwFiltraPerTipoEvento_internal As Boolean = False
    ''' <summary>
    ''' Each SwFiltraPer flag decides whether its matching Filtro value goes into the WHERE clause.
    ''' A value whose flag is False is kept but ignored. This lets removing the filter clear only
    ''' the flags without losing the last chosen values.
    ''' </summary>
    Private SwFiltraPerTipoInvio_internal As Boolean = False
    Private SwFiltraPerTipoOggetto_internal As Boolean = False
    Private SwFiltraPerSIDOrganizzazione_internal As Boolean = False
    Private SwFiltraPerSIDFornitore_internal As Boolean = False
    Private SwFiltraPerSIDContratto_internal As Boolean = False
    ''' <summary>
    ''' These defaults matter only when a flag is set while its value is left unchanged. GUID_NULLO
    ''' is the same value that AggiungiRigaTabellaModelliMessaggio reads as covering every
    ''' organization, supplier or contract.
    ''' </summary>
    Private FiltroTipoEvento_internal As MailTipoEvento = MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
    Private FiltroTipoInvio_internal As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
    Private FiltroTipoOggetto_internal As TipoOggettoChiamata = TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
    Private FiltroSIDOrganizzazione_internal As System.Guid = ModuloInizio.GUID_NULLO
    Private FiltroSIDFornitore_internal As System.Guid = ModuloInizio.GUID_NULLO
    Private FiltroSIDContratto_internal As System.Guid = ModuloInizio.GUID_NULLO

    ' Protezione del datagridview da caricamento da Async (per evitare di sollecitare troppo il datagridview)
    ' In alternativa caricamento recordset per pagine
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Row total from the count query. It is written back to the progress bar's Maximum on every
    ''' row read, so the bar's range always matches the current load.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0

    ' Costanti per l'identificazione delle colonne nella griglia dati
    Private Const NOME_COLONNA_ERRORE As String = "Errore"
    ''' <summary>
    ''' The column names are used both when adding the columns and when looking up cells by name
    ''' while adding rows. Renaming a constant changes both ends together.
    ''' </summary>
    Private Const NOME_COLONNA_TIPO_EVENTO As String = "TipoEvento"
    Private Const NOME_COLONNA_TIPO_INVIO As String = "TipoInvio"
    Private Const NOME_COLONNA_TIPO_OGGETTO As String = "TipoOggetto"
    Private Const NOME_COLONNA_DESCRIZIONE_ORGANIZZAZIONE As String = "DescrizioneOrganizzazione"
    Private Const NOME_COLONNA_DESCRIZIONE_FORNITORE As String = "DescrizioneFornitore"
    Private Const NOME_COLONNA_DESCRIZIONE_CONTRATTO As String = "DescrizioneContratto"
    Private Const NOME_COLONNA_SW_DISATTIVATO As String = "SwDisattivato"
    Private Const NOME_COLONNA_SW_SOVRASCRIVI_INFERIORI As String = "SwSovrascriviInferiori"
    Private Const NOME_COLONNA_SW_NON_INVIARE As String = "SwNonInviare"
    Private Const NOME_COLONNA_OVERRIDDEN As String = "Overridden"

    ' Oggetti relativi alle colonne della tabella
    Private ColonnaErrore_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    ''' <summary>
    ''' The column objects are created once and re-added after every Columns.Clear. Their properties
    ''' are therefore rewritten on each load, not rebuilt from scratch.
    ''' </summary>
    Private ColonnaTipoEvento_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaTipoInvio_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaTipoOggetto_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneOrganizzazione_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFornitore_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneContratto_internal As DataGridViewImageAndTextColumn = New DataGridViewImageAndTextColumn
    Private ColonnaSwDisattivato_internal As New DataGridViewCheckBoxColumn
    Private ColonnaSwSovrascriviInferiori_internal As New DataGridViewCheckBoxColumn
    Private ColonnaSwNonInviare_internal As New DataGridViewCheckBoxColumn
    Private ColonnaOverridden_internal As New DataGridViewCheckBoxColumn

    ' Oggetti appartenenti al progetto LanleRix
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Icone_internal and ModuliComuni_internal are created in InizializzaControllo and used by the
    ''' row builder. Rows cannot be added until that method has run.
    ''' </summary>
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    Public Event FiltroListaModificato(ByVal TipoEventoSelezionato As MailTipoEvento, ByVal TipoInvioSelezionato As MailTipoInvio)

    ''' <summary>
    ''' Set by EseguiClosing and never cleared. The wait and read loops test it to stop early. After
    ''' a close request the final title, column resize and progress bar hiding are skipped.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    Public Sub New()
        MyBase.New()
        ' La chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Se è necessario effettuare ulteriori inizializzazioni,
        ' aggiungerle dopo la chiamata a InitializeComponent().
    End Sub

    ''' <summary>
    ''' Stores the server and database names that every query and description lookup in this form
    ''' uses. It also creates the helper objects that take the connection timeout. It must run
    ''' before any load; ShowNoDialogConDati calls it before showing the form.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            h = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' While a load is running, it shows a message and returns False without touching the settings
    ''' or the progress bar. Otherwise it initializes, keeps the caller's progress bar and shows the
    ''' form non-modally, returning True. It does not fill the grid;
    ''' CaricaTabellaModelliMessaggioAsincrona does that.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByRef ProgressBarCaricamentoDati As ProgressBar) As Boolean
        ShowNoDialogConDati = False
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
            ' Only the reference is kept. The loader and EseguiClosing then set Maximum, Value and
            ' Visible on the caller's own bar.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamentoDati
            Me.Show()
            Return True
        Else
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Prepares the grid for single full-row selection with the templates context menu. The grid
    ''' stays empty until the first call to CaricaTabellaModelliMessaggioAsincrona.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        ' Definizione del tipo del form (usata in import e procedure)
        Me.Tag = TipoMDIChild.ELENCO_TEMPLATE_MAIL

        CalcolaDimensioniInizialiFinestra()

        '' NOTA MOLTO IMPORTANTE:
        ''       IL BINDING TRA IL DATASET SEGUENTE E IL DATAGRID FUNZIONA MOLTO, 
        '' MA MOLTO SCOMODAMENTE. IN PRATICA IL DATAGRID CONTIENE DEI DATA ROW, E NON POSSIAMO USARLI 
        '' PER METTERE DELLE ICONE ALL'INTERNO (AD ESEMPIO SULLA NOTA "XXXXXXXX" CI METTEREI 
        '' L'ICONA DELLE NOTE E POSSIBILMENTE LA SCRITTA "NOTA DA LEGGERE"). IL BINDING SARA' QUINDI 
        '' COMUNQUE FATTO IN MODO SIMULATO (ANCHE SE MOLTO POCO INTUITIVO, COME NEL CASO DELLRE ETICHETTE).

        ' Impostazione del menu di contesto per il datagrid
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripListaModelli
        ' With MultiSelect off, SelectedRows(0) in the edit and delete handlers refers to the
        ' single row the user picked.
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.MultiSelect = False
        GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' Sets the close flag before touching the bar, so any load still pumping messages stops at its
    ''' next check. The caller's bar is reset to 0 and hidden, because the loader will not hide it
    ''' once closing has begun.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm_internal = True
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False
    End Sub

    ''' <summary>
    ''' A double-click on a header gives a RowIndex of -1 and is ignored. Only a data row opens the
    ''' edit dialog, which works on the row already selected by the cell mouse-down.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)
        If e.RowIndex >= 0 Then
            ModelloModifica()
        End If
    End Sub

    ''' <summary>
    ''' GetChildAtPoint returns a child control under the pointer, such as a scroll bar or an
    ''' editing control. When there is none, the delete and properties items are disabled until a
    ''' cell mouse-down on a data row enables them again.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        Dim pointInGridCoords As Point
        pointInGridCoords.X = e.X
        pointInGridCoords.Y = e.Y

        If GrigliaDatiVB.GetChildAtPoint(pointInGridCoords) Is Nothing Then
            MenuStripModelliElimina.Enabled = False
            MenuStripModelliProprietà.Enabled = False
        End If
        ControllaMenu()
    End Sub

    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        ' Gives this form focus when the user presses a mouse button in its grid.
        Me.Select()

        ' seleziono le righe
        If e.RowIndex >= 0 Then

            ' A click on a data row selects it, replacing the previous selection because
            ' MultiSelect is off. It also enables delete and properties, which both read the
            ' selected row's Tag. A click on a header row (RowIndex -1) disables both items.
            GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            MenuStripModelliElimina.Enabled = True
            MenuStripModelliProprietà.Enabled = True

        Else
            ' nessuna riga
            MenuStripModelliElimina.Enabled = False
            MenuStripModelliProprietà.Enabled = False

        End If

        ControllaMenu()
    End Sub

    ''' <summary>
    ''' Only forwards to the base handler. Column reordering is switched off in EseguiLoad, so
    ''' nothing template-specific is done here.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs)
        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Keeps the Filtra check mark and the Rimuovi filtro item in step with the six filter flags.
    ''' Both are on exactly when at least one flag is set, the same test StringaFiltroSQL uses. It
    ''' is called from the grid mouse handlers, so the menu is current when the context menu opens.
    ''' </summary>
    Private Sub ControllaMenu()
        If SwFiltraPerTipoEvento_internal = True Or _
            SwFiltraPerTipoInvio_internal = True Or _
            SwFiltraPerTipoOggetto_internal = True Or _
            SwFiltraPerSIDOrganizzazione_internal = True Or _
            SwFiltraPerSIDFornitore_internal = True Or _
            SwFiltraPerSIDContratto_internal = True Then
            MenuStripModelliFiltra.Checked = True
            MenuStripModelliRimuoviFiltro.Enabled = True
        Else
            MenuStripModelliFiltra.Checked = False
            MenuStripModelliRimuoviFiltro.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the localized captions when the form loads.
    ''' </summary>
    Private Sub FormElencoPostaInviataEreditato_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Globalizzazione dei controlli
        GlobalizzaControlli()
    End Sub
    ''' <summary>
    ''' The captions come from the resource class, so they follow the culture the resources resolve
    ''' to. The title set here is replaced during each load by the loading caption and timer, and
    ''' afterwards by the item count.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Lista_dei_modelli_di_messaggio
        MenuStripModelliNuovo.Text = My.Resources.Resources.Nuovo
        MenuStripModelliAggiorna.Text = My.Resources.Resources.Aggiorna
        MenuStripModelliFiltra.Text = My.Resources.Resources.Filtro
        MenuStripModelliRimuoviFiltro.Text = My.Resources.Resources.Rimuovi_filtro
        MenuStripModelliElimina.Text = My.Resources.Resources.Elimina
        MenuStripModelliProprietà.Text = My.Resources.Resources.Proprietà
    End Sub
    ''' <summary>
    ''' Called after each reload started from a menu or dialog. It sizes rows and columns to the
    ''' content that was just added.
    ''' </summary>
    Public Sub AutoresizeTabella()
        GrigliaDatiVB.AutoResizeRows()
        GrigliaDatiVB.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Reloads the grid in two database steps on one connection: a count query that sizes the
    ''' progress bar, then the data query whose rows are added one at a time. Both run through
    ''' BeginExecuteReader while Application.DoEvents keeps the UI responsive. This also lets the
    ''' user close the form or click menu items mid-load. Failures while opening, executing or
    ''' reading end in a message box rather than an exception.
    ''' </summary>
    Public Sub CaricaTabellaModelliMessaggioAsincrona()
        Dim LanleRixConnection As SqlConnection
        Dim LanleRixCommand As SqlCommand
        Dim LanleRixDataReader As SqlDataReader = Nothing
        Dim AsyncReader As IAsyncResult
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim NRighe As Long = 0
        Dim TipoEventoTmp As MailTipoEvento
        Dim TipoOggettoTmp As TipoOggettoChiamata
        Dim TipoInvioTmp As MailTipoInvio
        Dim SIDOrganizzazione As Guid
        Dim SIDFornitore As Guid
        Dim SIDContratto As Guid
        Dim SwDisattivato As Boolean
        Dim SwSovrascriviInferiori As Boolean
        Dim SwNonInviare As Boolean
        Dim Overridden As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim CounterTempo As Stopwatch = New Stopwatch
        Dim TestoTitoloForm As String = ""

        ' The loops below call DoEvents, so a menu click can call this method again during a load.
        ' Such a nested call only shows the message in the final Else and returns.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Pulizia datagrid
            GrigliaDatiVB.Rows.Clear()
            ' The columns are rebuilt before any row is added, because
            ' AggiungiRigaTabellaModelliMessaggio finds its cells by column name.
            AggiungiTestataTabellaModelliMessaggio()

            ' Creazione connessione al database
            LanleRixConnection = New SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' If Open fails, SwErrore is set and both queries are skipped. The error text is shown
            ' by the Else at the end of this block.
            Try
                LanleRixConnection.Open()
            Catch ex As Exception
                SwErrore = True
                DescrizioneErrore = ex.Message
            End Try

            If Not SwErrore Then
                ' The count query uses the same filter string as the data query, so its result is
                ' the expected number of rows for the progress bar.
                LanleRixCommand = New SqlCommand(StringaCountSQL, LanleRixConnection)
                ' Con record con timeout troppo elevato sul server con molti dati,
                ' con immagini, per una query con molti numerosi non va in errore 
                ' con LanleRixCommand.CommandTimeout =  5 * 60 
                ' Lo mettiamo senza limite per ovviare
                LanleRixCommand.CommandTimeout = 0

                ' Accodamento della procedura asincrona
                AsyncReader = LanleRixCommand.BeginExecuteReader()
                ' Loops and pumps messages until the count query completes. This loop does not
                ' test the close flag; only the data-query wait below does.
                Application.DoEvents()
                While Not AsyncReader.IsCompleted
                    Application.DoEvents()
                End While

                ' Completo la query asincrona una volta terminata
                Try
                    ' EndExecuteReader raises any error the count query hit on the server. That
                    ' error becomes DescrizioneErrore here.
                    LanleRixDataReader = LanleRixCommand.EndExecuteReader(AsyncReader)
                Catch ex As Exception
                    SwErrore = True
                    DescrizioneErrore = ex.Message
                End Try

                ' Each nested If Not SwErrore pairs with an Else that shows DescrizioneErrore.
                ' Once a step fails, the later steps are skipped, so the message is always from
                ' the first failure.
                If Not SwErrore Then
                    ' Inserimento delle righe
                    With LanleRixDataReader
                        ' Lettura del numero di record selezionati per la progress bar
                        If .HasRows Then
                            ' count(*) yields one row with an int, read by GetInt32(0). The Else
                            ' covers a reader with no rows and leaves the bar at Maximum 0.
                            .Read()
                            NRighe = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NRighe
                            ProgressBarMaximumSalvato_internal = CType(NRighe, Integer)
                        Else
                            NRighe = 0
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                            ProgressBarMaximumSalvato_internal = 0
                        End If

                        ' The count reader is closed before the next command runs on the same
                        ' connection. SqlClient allows only one open reader per connection unless
                        ' multiple active result sets are enabled.
                        .Close()
                    End With

                    ' Built fresh from StringaQuerySQL so the current filter switches apply. The
                    ' order of its select list is the column order the read loop below depends on.
                    LanleRixCommand = New SqlCommand(StringaQuerySQL(), LanleRixConnection)
                    ' Con record con timeout troppo elevato sul server con molti dati,
                    ' con immagini, per una query con molti numerosi non va in errore 
                    ' con LanleRixCommand.CommandTimeout =  5 * 60 
                    ' Lo mettiamo senza limite per ovviare
                    LanleRixCommand.CommandTimeout = 0

                    ' Accodamento della procedura asincrona
                    Try
                        ' A failure starting the data query sets SwErrore and is reported by the
                        ' matching Else further down.
                        AsyncReader = LanleRixCommand.BeginExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        DescrizioneErrore = ex.Message
                    End Try

                    If Not SwErrore Then
                        ' Finchè la query è in corso di esecuzione
                        Application.DoEvents()
                        ' The loading caption is shown right away. The wait loop below adds an
                        ' elapsed mm:ss timer to it.
                        Me.Text = My.Resources.Resources.Lista_dei_modelli_di_messaggio & " - " & My.Resources.Resources.Caricamento_in_corso

                        ' Aggiorno il contatore del tempo impiegato per il caricamento
                        CounterTempo.Start()

                        ' Attesa del completamento della query
                        While (Not AsyncReader.IsCompleted And Not SwRichiestaChiusuraForm_internal)
                            ' The title is refreshed, and messages pumped, only when the elapsed
                            ' milliseconds are an exact multiple of 500; between those moments the
                            ' loop spins without DoEvents. Example: at 7 minutes 5 seconds,
                            ' Right("007", 2) = "07" and Right("005", 2) = "05", giving "07:05".
                            ' Elapsed.Minutes is only the minutes part, so after an hour the
                            ' display restarts at 00.
                            If CounterTempo.ElapsedMilliseconds Mod 500 = 0 Then
                                TestoTitoloForm = Strings.Right("00" & CounterTempo.Elapsed.Minutes, 2)
                                TestoTitoloForm = TestoTitoloForm & ":" & Strings.Right("00" & CounterTempo.Elapsed.Seconds, 2)
                                Me.Text = My.Resources.Resources.Lista_dei_modelli_di_messaggio & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TestoTitoloForm & ")"
                                Application.DoEvents()
                            End If
                        End While

                        ' Gestisco la richiesta di chiusura del form (come prima cosa per evitare errori in caso di chiusura del form da parte dell'utente)
                        If Not SwRichiestaChiusuraForm_internal Then
                            ' Completo la query asincrona una volta terminata
                            Try
                                ' Reached only when the query finished with no close request.
                                ' After a close request the reader is never fetched, and execution
                                ' goes straight to closing the connection.
                                LanleRixDataReader = LanleRixCommand.EndExecuteReader(AsyncReader)
                            Catch ex As Exception
                                SwErrore = True
                                DescrizioneErrore = ex.Message
                            End Try

                            If Not SwErrore Then
                                ' Inserimento delle righe
                                Me.Cursor = Cursors.WaitCursor
                                ' The wait cursor covers the row-adding phase. It is restored
                                ' after the reader is closed on this same path.
                                With LanleRixDataReader
                                    ' With no rows, the loop is skipped and i stays 0, so the
                                    ' final title reports zero items.
                                    If .HasRows Then
                                        'Nel caso il datareader contenga dati
                                        ' carico la tabella del datagrid
                                        i = 0
                                        ' Value is reset before the bar is shown, so it does not
                                        ' display the previous load's position.
                                        ProgressBarCaricamentoDati_internal.Value = i
                                        ProgressBarCaricamentoDati_internal.Visible = True

                                        Try
                                            'Carica i dati nel datagrid
                                            ' usando i valori correntemente presenti nel
                                            ' datareader, nella posizione corretta
                                            While (.Read And Not SwRichiestaChiusuraForm_internal)
                                                ' Messages are pumped on rows 0, 30, 60 and so on. A
                                                ' close request or menu click is therefore noticed
                                                ' within about 30 rows instead of on every row.
                                                If i Mod 30 = 0 Then
                                                    Application.DoEvents()
                                                End If

                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' Maximum is set again from the saved count on every
                                                    ' row. If the caller's bar was changed while
                                                    ' DoEvents ran, Value is still checked against this
                                                    ' load's count below.
                                                    ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                    ProgressBarCaricamentoDati_internal.Visible = True
                                                End If

                                                ' Lettura dati record
                                                j = 0
                                                ' Reads the ten columns by position in select-list
                                                ' order: three byte enum codes, three GUIDs, three
                                                ' bit flags, then the FNMailTemplateOverridden
                                                ' result as a Boolean. Adding or moving a column in
                                                ' StringaQuerySQL means shifting j here. A NULL in
                                                ' any of these columns makes the typed getter throw,
                                                ' which the Catch below turns into a message; rows
                                                ' already added stay in the grid.
                                                TipoEventoTmp = .GetByte(j) : j += 1
                                                TipoInvioTmp = .GetByte(j) : j += 1
                                                TipoOggettoTmp = .GetByte(j) : j += 1
                                                SIDOrganizzazione = .GetGuid(j) : j += 1
                                                SIDFornitore = .GetGuid(j) : j += 1
                                                SIDContratto = .GetGuid(j) : j += 1
                                                SwDisattivato = .GetBoolean(j) : j += 1
                                                SwSovrascriviInferiori = .GetBoolean(j) : j += 1
                                                SwNonInviare = .GetBoolean(j) : j += 1
                                                Overridden = .GetBoolean(j)

                                                ' The helper takes TipoOggetto before TipoInvio,
                                                ' while the reader delivers TipoInvio first. Keep
                                                ' the two orders in mind when changing either side.
                                                AggiungiRigaTabellaModelliMessaggio(TipoEventoTmp, TipoOggettoTmp, TipoInvioTmp, SIDOrganizzazione, SIDFornitore, SIDContratto, SwDisattivato, SwSovrascriviInferiori, SwNonInviare, Overridden)

                                                i = i + 1
                                                If Not SwRichiestaChiusuraForm_internal Then
                                                    ' Handles more rows than the count reported, for
                                                    ' example if rows were added between the two
                                                    ' queries. With a count of 100, rows 101 onward
                                                    ' leave Value at 100, because a Value above Maximum
                                                    ' would throw. The title timer also stops updating
                                                    ' for those extra rows.
                                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                        ProgressBarCaricamentoDati_internal.Value = i
                                                        ' Aggiorno il contatore del tempo impiegato per il caricamento
                                                        TestoTitoloForm = Strings.Right("00" & CounterTempo.Elapsed.Minutes, 2)
                                                        TestoTitoloForm = TestoTitoloForm & ":" & Strings.Right("00" & CounterTempo.Elapsed.Seconds, 2)

                                                        Me.Text = My.Resources.Resources.Lista_dei_modelli_di_messaggio & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TestoTitoloForm & ")"
                                                    End If
                                                End If
                                            End While

                                        Catch exErrore As Exception
                                            ' A failure while reading or building a row stops the
                                            ' loop but not the method. The reader is still closed,
                                            ' and the title and bar are still finalized below.
                                            MsgBox(exErrore.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
                                        End Try
                                    End If

                                    ' Rilasciamo il datareader
                                    Try
                                        ' A failure on Close is swallowed, so closing the
                                        ' connection and resetting the loading flag still happen.
                                        .Close()
                                    Catch excpt As Exception
                                    End Try

                                End With
                                ' The default cursor is restored even after a read failure,
                                ' because the Try around the loop catches it.
                                Me.Cursor = Cursors.Default
                            Else
                                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
                            End If
                        End If
                    Else
                        MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
                    End If
                Else
                    MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
                End If

                ' Chiusura connessione al database
                LanleRixConnection.Close()

                'Gestisco la richiesta di chiusura del form: qui devo evitare di riabilitare i controlli della finestra
                If Not SwRichiestaChiusuraForm_internal Then
                    GrigliaDatiVB.AutoResizeColumns()
                    ' i counts the rows actually added, which is fewer than the count total if the
                    ' read stopped early. Example: 12 added rows give the caption followed by "(12
                    ' ", the lower-cased items word and ")".
                    Me.Text = My.Resources.Resources.Lista_dei_modelli_di_messaggio & " (" & i & " " & My.Resources.Resources.Elementi.ToLower & ")"

                    ' Hidden only when the form is not closing. On close, EseguiClosing has
                    ' already hidden and reset the bar.
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                ' Fermo il contatore dell'avanzamento
                CounterTempo.Stop()

            Else
                ' Reached when the connection could not be opened. No query ran, and the grid
                ' holds only the freshly built, empty columns.
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End If

            ' Cleared after both the connected and the failed-connection branches, so the next
            ' refresh can run.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            ' Shown when a refresh arrives while a load is still running, for example from a menu
            ' click handled during one of the DoEvents calls above.
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Clears all columns and rows, then re-adds the ten template columns in display order: the
    ''' three type columns, the three description columns and the four check box columns.
    ''' </summary>
    Private Sub AggiungiTestataTabellaModelliMessaggio()
        ' Pulizia colonne e righe
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Rows.Clear()

        ' OGGETTI DELLA GRIGLIA 

        ' Impostazione colonna tipo evento
        ColonnaTipoEvento_internal.ValueType = "".GetType
        ' ORing FontStyle.Regular (value 0) leaves the style unchanged. Each column's font is
        ' therefore a copy of the grid's current font.
        ColonnaTipoEvento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoEvento_internal.HeaderText = My.Resources.Resources.Tipo_evento
        ColonnaTipoEvento_internal.Name = NOME_COLONNA_TIPO_EVENTO
        ColonnaTipoEvento_internal.Visible = True
        ColonnaTipoEvento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoEvento_internal.SortMode = DataGridViewColumnSortMode.Automatic
        ' The order in which columns are added sets their display order. Cells are still found by
        ' Name, so reordering these blocks changes only what the user sees.
        GrigliaDatiVB.Columns.Add(ColonnaTipoEvento_internal)

        ' Impostazione colonna tipo invio
        ColonnaTipoInvio_internal.ValueType = "".GetType
        ColonnaTipoInvio_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoInvio_internal.HeaderText = My.Resources.Resources.Tipo_invio
        ColonnaTipoInvio_internal.Name = NOME_COLONNA_TIPO_INVIO
        ColonnaTipoInvio_internal.Visible = True
        ColonnaTipoInvio_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoInvio_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoInvio_internal)

        ' Impostazione colonna tipo oggetto
        ColonnaTipoOggetto_internal.ValueType = "".GetType
        ColonnaTipoOggetto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoOggetto_internal.HeaderText = My.Resources.Resources.Tipo_oggetto
        ColonnaTipoOggetto_internal.Name = NOME_COLONNA_TIPO_OGGETTO
        ColonnaTipoOggetto_internal.Visible = True
        ColonnaTipoOggetto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoOggetto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoOggetto_internal)

        ' Impostazione colonna Descrizione Org.
        ColonnaDescrizioneOrganizzazione_internal.ValueType = "".GetType
        ColonnaDescrizioneOrganizzazione_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneOrganizzazione_internal.HeaderText = My.Resources.Resources.Organizzazione
        ColonnaDescrizioneOrganizzazione_internal.Name = NOME_COLONNA_DESCRIZIONE_ORGANIZZAZIONE
        ColonnaDescrizioneOrganizzazione_internal.Visible = True
        ColonnaDescrizioneOrganizzazione_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneOrganizzazione_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneOrganizzazione_internal)

        ' Impostazione colonna Descrizione fornitore
        ColonnaDescrizioneFornitore_internal.ValueType = "".GetType
        ColonnaDescrizioneFornitore_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneFornitore_internal.HeaderText = My.Resources.Resources.Fornitore
        ColonnaDescrizioneFornitore_internal.Name = NOME_COLONNA_DESCRIZIONE_FORNITORE
        ColonnaDescrizioneFornitore_internal.Visible = True
        ColonnaDescrizioneFornitore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneFornitore_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneFornitore_internal)

        ' Impostazione DescrizioneContratto
        ColonnaDescrizioneContratto_internal.ValueType = "".GetType
        ColonnaDescrizioneContratto_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneContratto_internal.HeaderText = My.Resources.Resources.Contratto
        ColonnaDescrizioneContratto_internal.Name = NOME_COLONNA_DESCRIZIONE_CONTRATTO
        ColonnaDescrizioneContratto_internal.Visible = True
        ColonnaDescrizioneContratto_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneContratto_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneContratto_internal)

        ' Impostazione colonna sw disattivato
        ColonnaSwDisattivato_internal.ValueType = GetType(Boolean)
        ' The check box columns hold Boolean values. Their cells are also made read-only for each
        ' row in AggiungiRigaTabellaModelliMessaggio.
        ColonnaSwDisattivato_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSwDisattivato_internal.HeaderText = My.Resources.Resources.Disattivato
        ColonnaSwDisattivato_internal.Name = NOME_COLONNA_SW_DISATTIVATO
        ColonnaSwDisattivato_internal.Visible = True
        ColonnaSwDisattivato_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSwDisattivato_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaSwDisattivato_internal)

        ' Impostazione colonna sw sovrascrivi inferiori
        ColonnaSwSovrascriviInferiori_internal.ValueType = GetType(Boolean)
        ColonnaSwSovrascriviInferiori_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSwSovrascriviInferiori_internal.HeaderText = My.Resources.Resources.Override
        ColonnaSwSovrascriviInferiori_internal.Name = NOME_COLONNA_SW_SOVRASCRIVI_INFERIORI
        ColonnaSwSovrascriviInferiori_internal.Visible = True
        ColonnaSwSovrascriviInferiori_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSwSovrascriviInferiori_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaSwSovrascriviInferiori_internal)

        ' Impostazione colonna sw non inviare
        ColonnaSwNonInviare_internal.ValueType = GetType(Boolean)
        ColonnaSwNonInviare_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSwNonInviare_internal.HeaderText = My.Resources.Resources.Non_inviare
        ColonnaSwNonInviare_internal.Name = NOME_COLONNA_SW_NON_INVIARE
        ColonnaSwNonInviare_internal.Visible = True
        ColonnaSwNonInviare_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSwNonInviare_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaSwNonInviare_internal)

        ' Impostazione colonna sw sovrascritto
        ColonnaOverridden_internal.ValueType = GetType(Boolean)
        ColonnaOverridden_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaOverridden_internal.HeaderText = My.Resources.Resources.Sovrascritto
        ColonnaOverridden_internal.Name = NOME_COLONNA_OVERRIDDEN
        ColonnaOverridden_internal.Visible = True
        ColonnaOverridden_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaOverridden_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaOverridden_internal)


        ' Abilito comunque il datagrid
        GrigliaDatiVB.AutoResizeColumns()
        ' Enabled is set back to True because AggiungiTestataAccessoNegato leaves the grid
        ' disabled. A normal load after an error display makes the grid usable again.
        GrigliaDatiVB.AutoResizeRows()

        ' Riabilitazione del datagrid
        GrigliaDatiVB.Enabled = True
    End Sub

    ''' <summary>
    ''' Replaces the grid with a single Errore column and one red row holding the error text and the
    ''' log-error icon. It then disables the grid so that row cannot be selected or used. It builds
    ''' its own Icone instance, so it does not need InizializzaControllo to have created
    ''' Icone_internal.
    ''' </summary>
    Private Sub AggiungiTestataAccessoNegato(ByVal StringaErrore As String)
        Dim numrighe As Integer
        Dim RiferimentoRiga As DataGridViewRow
        Dim RiferimentoCella As DataGridViewImageAndTextCell
        Dim ClassGestioneIcone As Icone = New Icone

        ' Pulizia colonne e righe
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Rows.Clear()

        ' 1.7. Impostazione colonna descrizione entità
        ColonnaErrore_internal.ValueType = "".GetType
        ColonnaErrore_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaErrore_internal.HeaderText = My.Resources.Resources.Errore
        ColonnaErrore_internal.Name = NOME_COLONNA_ERRORE
        ColonnaErrore_internal.Visible = True
        ColonnaErrore_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaErrore_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaErrore_internal)

        ' Impostazione dell'errore
        numrighe = GrigliaDatiVB.Rows.Add
        ' Rows.Add returns the new row's index. Together with the Errore column's index, it
        ' locates the one cell whose text, color and image are set.
        RiferimentoRiga = GrigliaDatiVB.Rows(numrighe)
        RiferimentoCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_ERRORE).Index, numrighe)
        RiferimentoCella.Style.ForeColor = Color.Red
        RiferimentoCella.Testo = StringaErrore
        RiferimentoCella.Immagine = ClassGestioneIcone.ImageListDinamica.Images(ClassGestioneIcone.IMMAGINE_LOG_ERRORE)

        ' Abilito comunque il datagrid
        GrigliaDatiVB.AutoResizeColumns()

        ' Disabilitazione del datagrid
        GrigliaDatiVB.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds one row for a template record. The row's Tag stores an OggettoModelloMail built from
    ''' the six key fields, which the edit and delete handlers read back. The type columns get
    ''' localized labels and icons, and the description columns are filled from lookups that depend
    ''' on which GUIDs are set. Rows that are disabled, not to be sent or overridden are struck
    ''' through on a light gray background.
    ''' </summary>
    Private Sub AggiungiRigaTabellaModelliMessaggio(ByVal TipoEvento As MailTipoEvento, ByVal TipoOggetto As TipoOggettoChiamata, ByVal TipoInvio As MailTipoInvio, ByVal SIDOrganizzazione As Guid, ByVal SIDFornitore As Guid, ByVal SIDContratto As Guid, ByVal SwDisattivato As Boolean, ByVal SwSovrascriviInferiori As Boolean, ByVal SwNonInviare As Boolean, ByVal Sovrascritto As Boolean)
        Dim NumRighe As Integer
        Dim RiferimentoCellaTipoEvento As DataGridViewImageAndTextCell
        Dim RiferimentoCellaTipoInvio As DataGridViewImageAndTextCell
        Dim RiferimentoCellaTipoOggetto As DataGridViewImageAndTextCell
        Dim RiferimentoCellaDescrizioneOrganizzazione As DataGridViewImageAndTextCell
        Dim RiferimentoCellaDescrizioneFornitore As DataGridViewImageAndTextCell
        Dim RiferimentoCellaDescrizioneContratto As DataGridViewImageAndTextCell
        Dim RiferimentoCellaSwDisattivato As DataGridViewCheckBoxCell
        Dim RiferimentoCellaSwSovrascriviInferiori As DataGridViewCheckBoxCell
        Dim RiferimentoCellaSwNonInviare As DataGridViewCheckBoxCell
        Dim RiferimentoCellaOverridden As DataGridViewCheckBoxCell

        ' Inserimento delle informazioni del modello
        NumRighe = GrigliaDatiVB.Rows.Add
        ' Cells are found by column Name, so this relies on AggiungiTestataTabellaModelliMessaggio
        ' having added all ten named columns. For a missing name, Columns(name) returns Nothing
        ' and reading .Index throws.
        RiferimentoCellaTipoEvento = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_TIPO_EVENTO).Index, NumRighe)
        RiferimentoCellaTipoInvio = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_TIPO_INVIO).Index, NumRighe)
        RiferimentoCellaTipoOggetto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_TIPO_OGGETTO).Index, NumRighe)
        RiferimentoCellaDescrizioneOrganizzazione = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_DESCRIZIONE_ORGANIZZAZIONE).Index, NumRighe)
        RiferimentoCellaDescrizioneFornitore = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_DESCRIZIONE_FORNITORE).Index, NumRighe)
        RiferimentoCellaDescrizioneContratto = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_DESCRIZIONE_CONTRATTO).Index, NumRighe)
        RiferimentoCellaSwDisattivato = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_SW_DISATTIVATO).Index, NumRighe)
        RiferimentoCellaSwSovrascriviInferiori = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_SW_SOVRASCRIVI_INFERIORI).Index, NumRighe)
        RiferimentoCellaSwNonInviare = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_SW_NON_INVIARE).Index, NumRighe)
        RiferimentoCellaOverridden = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_OVERRIDDEN).Index, NumRighe)

        ' Salvataggio riferimento
        GrigliaDatiVB.Rows(NumRighe).Tag = New LanleRix.StoredProcedures.OggettoModelloMail(TipoEvento, TipoInvio, TipoOggetto, SIDOrganizzazione, SIDFornitore, SIDContratto)

        ' Inserimento tipo evento
        Select Case TipoEvento
            ' The event label is a category (asset or support ticket) followed by the lower-cased
            ' event name in parentheses. There is no Case Else, so an event value not listed here
            ' leaves the text unset while the icon below is still assigned.
            Case MailTipoEvento.ASSET_INSERIMENTO_OGGETTO_HARDWARE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Asset & " (" & My.Resources.Resources.Nuovo_oggetto_hardware.ToLower & ")"
            Case MailTipoEvento.ASSET_INSERIMENTO_POSTAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Asset & " (" & My.Resources.Resources.Nuova_postazione.ToLower & ")"
            Case MailTipoEvento.TICKET_APERTURA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Apertura.ToLower & ")"
            Case MailTipoEvento.TICKET_MODIFICA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Cambiamento.ToLower & ")"
            Case MailTipoEvento.TICKET_MODIFICA_TIPO_PROBLEMA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Cambiamento_del_tipo_di_problema.ToLower & ")"
            Case MailTipoEvento.TICKET_MODIFICA_OGGETTO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Cambiamento_dell_oggetto.ToLower & ")"
            Case MailTipoEvento.TICKET_MODIFICA_FORNITORE_O_CONTRATTO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Cambiamento_del_fornitore_o_del_contratto.ToLower & ")"
            Case MailTipoEvento.TICKET_APPROVAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Approvazione.ToLower & ")"
            Case MailTipoEvento.TICKET_DISAPPROVAZIONE_E_CHIUSURA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Disapprovazione_e_chiusura.ToLower & ")"
            Case MailTipoEvento.TICKET_RIMOZIONE_APPROVAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Rimozione_approvazione.ToLower & ")"
            Case MailTipoEvento.TICKET_RIMOZIONE_DISAPPROVAZIONE_E_RIAPERTURA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Rimozione_della_disapprovazione_e_riapertura.ToLower & ")"
            Case MailTipoEvento.TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Riassegnazione_a_gruppo_di_supporto.ToLower & ")"
            Case MailTipoEvento.TICKET_ASSEGNAZIONE_A_OPERATORE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Assegnazione_a_operatore.ToLower & ")"
            Case MailTipoEvento.TICKET_AVVIO_LAVORAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Avvio_della_lavorazione.ToLower & ")"
            Case MailTipoEvento.TICKET_ARRESTO_LAVORAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Arresto_della_lavorazione.ToLower & ")"
            Case MailTipoEvento.TICKET_INSERIMENTO_MANUALE_PERIODO_LAVORAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Inserimento_manuale_di_un_periodo_di_lavorazione.ToLower & ")"
            Case MailTipoEvento.TICKET_SOSPENSIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Sospensione.ToLower & ")"
            Case MailTipoEvento.TICKET_RIATTIVAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Riattivazione.ToLower & ")"
            Case MailTipoEvento.TICKET_CHIUSURA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Chiusura.ToLower & ")"
            Case MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Valutazione.ToLower & ")"
            Case MailTipoEvento.TICKET_RIAPERTURA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Riapertura.ToLower & ")"
            Case MailTipoEvento.TICKET_INSERIMENTO_NOTA
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Inserimento_di_una_nota.ToLower & ")"
            Case MailTipoEvento.TICKET_INSERIMENTO_DOCUMENTO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Inserimento_di_un_documento.ToLower & ")"
            Case MailTipoEvento.TICKET_RIMOZIONE_DOCUMENTO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Rimozione_di_un_documento.ToLower & ")"
            Case MailTipoEvento.TICKET_INSERIMENTO_CONDIVISIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Aggiunta_di_una_condivisione.ToLower & ")"
            Case MailTipoEvento.TICKET_RIMOZIONE_CONDIVISIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Rimozione_di_una_condivisione.ToLower & ")"
            Case MailTipoEvento.TICKET_INSERIMENTO_SERVIZIO_ACCESSORIO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Inserimento_di_un_servizio_accessorio.ToLower & ")"
            Case MailTipoEvento.TICKET_RIMOZIONE_SERVIZIO_ACCESSORIO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Rimozione_di_un_servizio_accessorio.ToLower & ")"
            Case MailTipoEvento.TICKET_ANNULLAMENTO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Annullamento.ToLower & ")"
            Case MailTipoEvento.TICKET_RIPRISTINO
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Ripristino.ToLower & ")"
            Case MailTipoEvento.TICKET_ELIMINAZIONE
                RiferimentoCellaTipoEvento.Testo = My.Resources.Resources.Ticket_di_supporto & " (" & My.Resources.Resources.Eliminazione.ToLower & ")"

        End Select

        ' Every row gets the same event icon, whatever its event type.
        RiferimentoCellaTipoEvento.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_EVENTO)

        ' Inserimento tipo invio
        Select Case TipoInvio
            ' Same pattern as the event column: an unlisted sending type leaves the text unset,
            ' while the sent-mail icon is applied to every row.
            Case MailTipoInvio.INVIO_PERSONALIZZATO
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_personalizzato
            Case MailTipoInvio.INVIO_A_UTENTE
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_all_utente
            Case MailTipoInvio.INVIO_A_OPERATORE
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_all_operatore
            Case MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_all_operatore_precedente
            Case MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_al_gruppo_di_supporto
            Case MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_al_gruppo_di_supporto_precedente
            Case MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
                RiferimentoCellaTipoInvio.Testo = My.Resources.Resources.Invio_alle_persone_in_condivisione
        End Select

        RiferimentoCellaTipoInvio.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTA_INVIATA)

        ' Inserimento tipo oggetto
        Select Case TipoOggetto
            ' Here text and icon are set together in each case, so an unlisted object type leaves
            ' both empty. The predefined-or-none value is labelled as covering all object types,
            ' as a generic message.
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                RiferimentoCellaTipoOggetto.Testo = My.Resources.Resources.Tutti_i_tipi_di_oggetto & " (" & My.Resources.Resources.Messaggio_generico.ToLower & ")"
                RiferimentoCellaTipoOggetto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ICONA_IGNOTO)
            Case TipoOggettoChiamata.OGGETTO_HARDWARE
                RiferimentoCellaTipoOggetto.Testo = My.Resources.Resources.Oggetto_hardware
                RiferimentoCellaTipoOggetto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_OGGETTO_HARDWARE)
            Case TipoOggettoChiamata.POSTAZIONE
                RiferimentoCellaTipoOggetto.Testo = My.Resources.Resources.Postazione
                RiferimentoCellaTipoOggetto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
            Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                RiferimentoCellaTipoOggetto.Testo = My.Resources.Resources.Servizio_enterprise
                RiferimentoCellaTipoOggetto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIO_ENTERPRISE)
        End Select

        ' Impostazione stringa e icona della descrizione dell'org.
        If SIDOrganizzazione = ModuloInizio.GUID_NULLO Then
            ' SIDOrganizzazione nulla: nessuna organizzazione
            RiferimentoCellaDescrizioneOrganizzazione.Testo = My.Resources.Resources.TUTTE_LE_ORGANIZZAZIONI
            ' The three GUIDs are checked as a hierarchy. A null organization shows "all" in all
            ' three columns, whatever the supplier and contract hold. A null supplier shows the
            ' organization's description plus "all" for supplier and contract, and a null contract
            ' adds the supplier's description. Each level shown calls a ModuliComuni lookup with
            ' the server and database names, so a row with all three GUIDs set makes three calls
            ' while it is added.
            RiferimentoCellaDescrizioneOrganizzazione.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

            ' SIDFornitore nullo: nessun fornitore
            RiferimentoCellaDescrizioneFornitore.Testo = My.Resources.Resources.TUTTI_I_FORNITORI
            RiferimentoCellaDescrizioneFornitore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)

            ' SIDContratto nullo: nessun contratto
            RiferimentoCellaDescrizioneContratto.Testo = My.Resources.Resources.TUTTI_I_CONTRATTI
            RiferimentoCellaDescrizioneContratto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
        ElseIf SIDFornitore = ModuloInizio.GUID_NULLO Then
            ' Organizzazione presente
            RiferimentoCellaDescrizioneOrganizzazione.Testo = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            RiferimentoCellaDescrizioneOrganizzazione.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)

            ' Manca il fornitore
            RiferimentoCellaDescrizioneFornitore.Testo = My.Resources.Resources.TUTTI_I_FORNITORI
            RiferimentoCellaDescrizioneFornitore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)

            ' SIDContratto nullo: nessun contratto
            RiferimentoCellaDescrizioneContratto.Testo = My.Resources.Resources.TUTTI_I_CONTRATTI
            RiferimentoCellaDescrizioneContratto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
        ElseIf SIDContratto = ModuloInizio.GUID_NULLO Then
            ' Organizzazione e fornitore
            RiferimentoCellaDescrizioneOrganizzazione.Testo = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            RiferimentoCellaDescrizioneOrganizzazione.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            ' The supplier lookup also takes the organization GUID, and the contract lookup takes
            ' all three GUIDs. This matches the composite keys used in the joins of
            ' StringaQuerySQL.
            RiferimentoCellaDescrizioneFornitore.Testo = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDFornitore)
            RiferimentoCellaDescrizioneFornitore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)

            ' SIDContratto nullo: nessun contratto
            RiferimentoCellaDescrizioneContratto.Testo = My.Resources.Resources.TUTTI_I_CONTRATTI
            RiferimentoCellaDescrizioneContratto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
        Else
            ' Organizzazione, fornitore e contratto
            RiferimentoCellaDescrizioneOrganizzazione.Testo = ModuliComuni_internal.LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
            RiferimentoCellaDescrizioneOrganizzazione.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
            RiferimentoCellaDescrizioneFornitore.Testo = ModuliComuni_internal.LeggiDescrizioneFornitore(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDFornitore)
            RiferimentoCellaDescrizioneFornitore.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_FORNITORE)
            RiferimentoCellaDescrizioneContratto.Testo = ModuliComuni_internal.LeggiDescrizioneContratto350(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDFornitore, SIDContratto)
            RiferimentoCellaDescrizioneContratto.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_CONTRATTO)
        End If

        ' Sw disattivato
        RiferimentoCellaSwDisattivato.Value = SwDisattivato
        ' The check boxes only display the stored flags. ReadOnly stops a click from toggling the
        ' displayed value.
        RiferimentoCellaSwDisattivato.ReadOnly = True

        ' Sw sovrascrivi inferiori
        RiferimentoCellaSwSovrascriviInferiori.Value = SwSovrascriviInferiori
        RiferimentoCellaSwSovrascriviInferiori.ReadOnly = True

        ' Sw non inviare
        RiferimentoCellaSwNonInviare.Value = SwNonInviare
        RiferimentoCellaSwNonInviare.ReadOnly = True

        ' Sw sovrascritto
        RiferimentoCellaOverridden.Value = Sovrascritto
        RiferimentoCellaOverridden.ReadOnly = True

        ' Strikethrough and gray mark a row whose SwDisattivato, SwNonInviare or Overridden value
        ' is True; SwSovrascriviInferiori alone does not change the row's look. The image-and-text
        ' cells take a Font and a Brush, while the check box cells only get Style.BackColor.
        If SwDisattivato Or Sovrascritto Or SwNonInviare Then
            RiferimentoCellaTipoEvento.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Strikeout)
            RiferimentoCellaTipoInvio.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Strikeout)
            RiferimentoCellaTipoOggetto.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Strikeout)
            RiferimentoCellaDescrizioneOrganizzazione.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Strikeout)
            RiferimentoCellaDescrizioneFornitore.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Strikeout)
            RiferimentoCellaDescrizioneContratto.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Strikeout)

            RiferimentoCellaTipoEvento.ColoreSfondo = Brushes.LightGray
            RiferimentoCellaTipoInvio.ColoreSfondo = Brushes.LightGray
            RiferimentoCellaTipoOggetto.ColoreSfondo = Brushes.LightGray
            RiferimentoCellaDescrizioneOrganizzazione.ColoreSfondo = Brushes.LightGray
            RiferimentoCellaDescrizioneFornitore.ColoreSfondo = Brushes.LightGray
            RiferimentoCellaDescrizioneContratto.ColoreSfondo = Brushes.LightGray

            RiferimentoCellaSwDisattivato.Style.BackColor = Color.LightGray
            RiferimentoCellaSwSovrascriviInferiori.Style.BackColor = Color.LightGray
            RiferimentoCellaSwNonInviare.Style.BackColor = Color.LightGray
            RiferimentoCellaOverridden.Style.BackColor = Color.LightGray
        End If
    End Sub
    ''' <summary>
    ''' Counts the rows the data query should return, for sizing the progress bar. It applies the
    ''' same StringaFiltroSQL to the base table without the joins. That works because every filter
    ''' condition names only ConfigurazioneMailModelliMessaggio columns.
    ''' </summary>
    Private Function StringaCountSQL() As String
        StringaCountSQL = ""

        StringaCountSQL = StringaCountSQL & "select count(*)"
        StringaCountSQL = StringaCountSQL & " from ConfigurazioneMailModelliMessaggio"

        StringaCountSQL = StringaCountSQL & StringaFiltroSQL()
    End Function
    ''' <summary>
    ''' Builds the data query. The ten select-list columns must stay in the order the read loop
    ''' reads by index. The left outer joins supply only the descriptions used in the ORDER BY, and
    ''' they keep templates whose GUIDs match no row in those tables.
    ''' </summary>
    Private Function StringaQuerySQL() As String
        StringaQuerySQL = ""

        StringaQuerySQL = StringaQuerySQL & "select ConfigurazioneMailModelliMessaggio.TipoEvento, ConfigurazioneMailModelliMessaggio.TipoInvio, ConfigurazioneMailModelliMessaggio.TipoOggetto,"
        StringaQuerySQL = StringaQuerySQL & "   ConfigurazioneMailModelliMessaggio.SIDOrganizzazione, ConfigurazioneMailModelliMessaggio.SIDFornitore, ConfigurazioneMailModelliMessaggio.SIDContratto,"
        StringaQuerySQL = StringaQuerySQL & "   ConfigurazioneMailModelliMessaggio.SwDisattivato, ConfigurazioneMailModelliMessaggio.SwSovrascriviInferiori, ConfigurazioneMailModelliMessaggio.SwNonInviare,"
        ' FNMailTemplateOverridden receives the six key columns of each template. Its result is
        ' read as a Boolean and shown in the Overridden column.
        StringaQuerySQL = StringaQuerySQL & "   dbo.FNMailTemplateOverridden(ConfigurazioneMailModelliMessaggio.TipoEvento, ConfigurazioneMailModelliMessaggio.TipoInvio,"
        StringaQuerySQL = StringaQuerySQL & "   ConfigurazioneMailModelliMessaggio.TipoOggetto, ConfigurazioneMailModelliMessaggio.SIDOrganizzazione,"
        StringaQuerySQL = StringaQuerySQL & "   ConfigurazioneMailModelliMessaggio.SIDFornitore, ConfigurazioneMailModelliMessaggio.SIDContratto)"

        StringaQuerySQL = StringaQuerySQL & " from ConfigurazioneMailModelliMessaggio"
        StringaQuerySQL = StringaQuerySQL & "   left outer join Organizzazioni"
        StringaQuerySQL = StringaQuerySQL & "     on ConfigurazioneMailModelliMessaggio.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
        StringaQuerySQL = StringaQuerySQL & "   left outer join Fornitori"
        StringaQuerySQL = StringaQuerySQL & "     on (ConfigurazioneMailModelliMessaggio.SIDOrganizzazione = Fornitori.SIDOrganizzazione"
        StringaQuerySQL = StringaQuerySQL & "     and ConfigurazioneMailModelliMessaggio.SIDFornitore = Fornitori.SIDFornitore)"
        StringaQuerySQL = StringaQuerySQL & "   left outer join Contratti"
        StringaQuerySQL = StringaQuerySQL & "     on (ConfigurazioneMailModelliMessaggio.SIDOrganizzazione = Contratti.SIDOrganizzazione"
        StringaQuerySQL = StringaQuerySQL & "     and ConfigurazioneMailModelliMessaggio.SIDFornitore = Contratti.SIDFornitore"
        StringaQuerySQL = StringaQuerySQL & "     and ConfigurazioneMailModelliMessaggio.SIDContratto = Contratti.SIDContratto)"

        ' Stringa filtra sql 
        StringaQuerySQL = StringaQuerySQL & StringaFiltroSQL()

        ' Ordinamento dei dati
        StringaQuerySQL = StringaQuerySQL & " order by ConfigurazioneMailModelliMessaggio.TipoEvento, ConfigurazioneMailModelliMessaggio.TipoInvio, ConfigurazioneMailModelliMessaggio.TipoOggetto,"
        ' Rows are sorted by the event, sending and object type codes, then by the descriptions.
        ' Templates with no matching organization, supplier or contract have NULL descriptions,
        ' which SQL Server sorts first in ascending order.
        StringaQuerySQL = StringaQuerySQL & "   Organizzazioni.DescrizioneOrganizzazione, Fornitori.DescrizioneFornitore, Contratti.DescrizioneContratto"
    End Function

    ''' <summary>
    ''' Returns an empty string when no filter is on. Otherwise it returns a clause whose first
    ''' condition starts with " where" and whose later conditions start with "   and". Example: with
    ''' only the supplier and contract filters on, the result is " where ...SIDFornitore = " plus
    ''' the quoted GUID, then "   and ...SIDContratto = " plus the quoted GUID. Enum filters are
    ''' written as their byte value through CByte.
    ''' </summary>
    Private Function StringaFiltroSQL() As String
        Dim StringaQuery As String = ""

        If SwFiltraPerTipoEvento_internal = True Or _
           SwFiltraPerTipoInvio_internal = True Or _
           SwFiltraPerTipoOggetto_internal = True Or _
           SwFiltraPerSIDOrganizzazione_internal = True Or _
           SwFiltraPerSIDFornitore_internal = True Or _
           SwFiltraPerSIDContratto_internal = True Then

            ' Filtro tipo evento
            If SwFiltraPerTipoEvento_internal = True Then
                ' StringaQuery.Trim = "" tells whether an earlier condition has already been
                ' written, which decides between " where" and "   and". The leading spaces
                ' separate the clause from the preceding FROM or join text.
                If StringaQuery.Trim = "" Then
                    StringaQuery = StringaQuery & " where ConfigurazioneMailModelliMessaggio.TipoEvento = " & CByte(FiltroTipoEvento_internal).ToString
                Else
                    StringaQuery = StringaQuery & "   and ConfigurazioneMailModelliMessaggio.TipoEvento = " & CByte(FiltroTipoEvento_internal).ToString
                End If
            End If

            ' Filtro tipo invio
            If SwFiltraPerTipoInvio_internal = True Then
                If StringaQuery.Trim = "" Then
                    StringaQuery = StringaQuery & " where ConfigurazioneMailModelliMessaggio.TipoInvio = " & CByte(FiltroTipoInvio_internal).ToString
                Else
                    StringaQuery = StringaQuery & "   and ConfigurazioneMailModelliMessaggio.TipoInvio = " & CByte(FiltroTipoInvio_internal).ToString
                End If
            End If

            ' Filtro tipo oggetto
            If SwFiltraPerTipoOggetto_internal = True Then
                If StringaQuery.Trim = "" Then
                    StringaQuery = StringaQuery & " where ConfigurazioneMailModelliMessaggio.TipoOggetto = " & CByte(FiltroTipoOggetto_internal).ToString
                Else
                    StringaQuery = StringaQuery & "   and ConfigurazioneMailModelliMessaggio.TipoOggetto = " & CByte(FiltroTipoOggetto_internal).ToString
                End If
            End If

            ' Filtro SIDOrganizzazione
            If SwFiltraPerSIDOrganizzazione_internal = True Then
                If StringaQuery.Trim = "" Then
                    ' GUID values are inserted as Guid.ToString text between single quotes. SQL
                    ' Server converts that text when comparing it with the uniqueidentifier
                    ' column.
                    StringaQuery = StringaQuery & " where ConfigurazioneMailModelliMessaggio.SIDOrganizzazione = " & "'" & FiltroSIDOrganizzazione_internal.ToString & "'"
                Else
                    StringaQuery = StringaQuery & "   and ConfigurazioneMailModelliMessaggio.SIDOrganizzazione = " & "'" & FiltroSIDOrganizzazione_internal.ToString & "'"
                End If
            End If

            ' Filtro SIDFornitore
            If SwFiltraPerSIDFornitore_internal = True Then
                If StringaQuery.Trim = "" Then
                    StringaQuery = StringaQuery & " where ConfigurazioneMailModelliMessaggio.SIDFornitore = " & "'" & FiltroSIDFornitore_internal.ToString & "'"
                Else
                    StringaQuery = StringaQuery & "   and ConfigurazioneMailModelliMessaggio.SIDFornitore = " & "'" & FiltroSIDFornitore_internal.ToString & "'"
                End If
            End If

            ' Filtro SIDContratto
            If SwFiltraPerSIDContratto_internal = True Then
                If StringaQuery.Trim = "" Then
                    StringaQuery = StringaQuery & " where ConfigurazioneMailModelliMessaggio.SIDContratto = " & "'" & FiltroSIDContratto_internal.ToString & "'"
                Else
                    StringaQuery = StringaQuery & "   and ConfigurazioneMailModelliMessaggio.SIDContratto = " & "'" & FiltroSIDContratto_internal.ToString & "'"
                End If
            End If

        End If

        Return StringaQuery
    End Function

    ''' <summary>
    ''' Opens the creation wizard, creating it only the first time. The grid is reloaded and resized
    ''' only when ShowDialogConDati returns True; when it returns False, the current rows are left
    ''' as they are.
    ''' </summary>
    Private Sub ModelloCrea()
        ' Change the cursor to the WaitCursor.
        If FinestraWizardModelloCrea_internal Is Nothing Then
            ' Setting the wait cursor and pumping messages lets the cursor change be painted
            ' before the wizard is constructed.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            FinestraWizardModelloCrea_internal = New FormProprietàEMailServer350WizardModelloCrea

            ' Restore the Cursor to Default.
            Me.Cursor = Cursors.Default
        End If

        If FinestraWizardModelloCrea_internal.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h) Then
            CaricaTabellaModelliMessaggioAsincrona()
            AutoresizeTabella()
        End If

    End Sub

    ''' <summary>
    ''' Edits the template in the selected row. It stops with a message when NomeServer_internal is
    ''' blank; no message is shown in the designer. Otherwise it passes the six key fields from the
    ''' row's Tag to the edit dialog and reloads only when the dialog returns True.
    ''' </summary>
    Private Sub ModelloModifica()
        Dim OggettoModello As StoredProcedures.OggettoModelloMail

        If Me.NomeServer_internal.Trim = "" Then
            If Not Me.DesignMode Then
                MsgBox(My.Resources.Resources.Il_controllo_non_è_stato_ancora_configurato, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, Me.Name)
            End If
            Exit Sub
        End If

        ' Prendo l'oggetto modello selezionato
        OggettoModello = CType(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.OggettoModelloMail)

        ' Change the cursor to the WaitCursor.
        Me.Cursor = Cursors.WaitCursor

        ' The edit dialog is created once and reused. The wait cursor stays on while the dialog is
        ' open and is reset only after any reload.
        If FinestraModelloModifica_internal Is Nothing Then
            Application.DoEvents()

            ' La finestra è ancora nulla
            FinestraModelloModifica_internal = New FormProprietàEMailServer350ModelloModifica
        End If

        If FinestraModelloModifica_internal.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, OggettoModello.TipoEvento, OggettoModello.TipoInvio, OggettoModello.TipoOggetto, OggettoModello.SIDOrganizzazione, OggettoModello.SIDFornitore, OggettoModello.SIDContratto) Then
            CaricaTabellaModelliMessaggioAsincrona()
            AutoresizeTabella()
        End If

        ' Restore the Cursor to Default.
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Opens the creation wizard.
    ''' </summary>
    Private Sub MenuStripModelliNuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripModelliNuovo.Click
        ModelloCrea()
    End Sub

    ''' <summary>
    ''' Reloads with the current filter settings and resizes the grid to the new content.
    ''' </summary>
    Private Sub MenuStripModelliAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripModelliAggiorna.Click
        CaricaTabellaModelliMessaggioAsincrona()
        AutoresizeTabella()
    End Sub

    ''' <summary>
    ''' Opens a new filter dialog each time, passing the six flags and values. The grid is reloaded
    ''' afterwards whatever the dialog returns, using the filter fields as they stand at that point.
    ''' </summary>
    Private Sub MenuStripModelliFiltra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripModelliFiltra.Click
        Dim FinestraFiltraGuida As New FormProprietàEMailServer350ListaModelliFiltra

        FinestraFiltraGuida.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, h, SwFiltraPerTipoEvento_internal, FiltroTipoEvento_internal, SwFiltraPerTipoInvio_internal, FiltroTipoInvio_internal, SwFiltraPerTipoOggetto_internal, FiltroTipoOggetto_internal, SwFiltraPerSIDOrganizzazione_internal, FiltroSIDOrganizzazione_internal, SwFiltraPerSIDFornitore_internal, FiltroSIDFornitore_internal, SwFiltraPerSIDContratto_internal, FiltroSIDContratto_internal)
        CaricaTabellaModelliMessaggioAsincrona()
        AutoresizeTabella()
    End Sub

    ''' <summary>
    ''' After confirmation, only the six flags are cleared. The last filter values stay in their
    ''' fields and are passed to the filter dialog the next time it opens. ControllaMenu updates the
    ''' menu on the next grid mouse-down.
    ''' </summary>
    Private Sub MenuStripModelliRimuoviFiltro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripModelliRimuoviFiltro.Click
        Dim Risposta As MsgBoxResult

        Risposta = MsgBox(My.Resources.Resources.Confermi_la_rimozione_del_filtro, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione)
        If Risposta = vbYes Then
            ' Reinizzializzazione dei flags di filtraggio
            SwFiltraPerTipoEvento_internal = False
            SwFiltraPerTipoInvio_internal = False
            SwFiltraPerTipoOggetto_internal = False
            SwFiltraPerSIDOrganizzazione_internal = False
            SwFiltraPerSIDFornitore_internal = False
            SwFiltraPerSIDContratto_internal = False

            CaricaTabellaModelliMessaggioAsincrona()
            AutoresizeTabella()
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected template after confirmation, using the six key fields from the row's
    ''' Tag. SPMailModelloMessaggioElimina takes TipoOggetto before TipoInvio, unlike the
    ''' OggettoModelloMail constructor. On success the grid is reloaded before the confirmation
    ''' message. On failure the procedure's error text is shown and the row stays in the grid.
    ''' </summary>
    Private Sub MenuStripModelliElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripModelliElimina.Click
        Dim Risposta As MsgBoxResult
        Dim ModelloSelezionato As LanleRix.StoredProcedures.OggettoModelloMail

        Risposta = MsgBox(My.Resources.Resources.Confermi_l_eliminazione_di_questo_modello, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
        If Risposta = vbYes Then
            ModelloSelezionato = CType(GrigliaDatiVB.SelectedRows(0).Tag, StoredProcedures.OggettoModelloMail)
            LogiXSP_internal.SPMailModelloMessaggioElimina(NomeServer_internal, NomeDataBase_internal, False, ModelloSelezionato.TipoEvento, ModelloSelezionato.TipoOggetto, ModelloSelezionato.TipoInvio, ModelloSelezionato.SIDOrganizzazione, ModelloSelezionato.SIDFornitore, ModelloSelezionato.SIDContratto)

            ' The outcome is read from ErroreProcedura instead of being caught as an exception, so
            ' the reload only happens when that flag is False.
            If Not LogiXSP_internal.ErroreProcedura Then
                CaricaTabellaModelliMessaggioAsincrona()
                AutoresizeTabella()
                MsgBox(My.Resources.Resources.Il_modello_è_stato_eliminato_correttamente, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ModelloModifica already reloads when its dialog returns True. This handler then reloads once
    ''' more in every case, without the AutoresizeTabella step the other menu handlers add.
    ''' </summary>
    Private Sub MenuStripModelliProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripModelliProprietà.Click
        ModelloModifica()
        CaricaTabellaModelliMessaggioAsincrona()
    End Sub
End Class

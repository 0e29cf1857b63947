''' <summary>
''' Lists rows of the Postazioni table in a grid inside an MDI child window, using a count query and
''' a select query supplied by the caller, and runs context-menu actions on the selected rows.
''' ShowNoDialogConDati stores the connection data and queries, sizes the caller's progress bar from
''' the count and shows the form. CaricaTabellaPostazioniAsincrona rebuilds the columns through
''' AggiungiTestataTabellaPostazioni and reads each result row into form fields, which
''' AggiungiRigaTabellaPostazioni then paints. LeggiRigaTabellaPostazioni refills those same fields
''' for one row before menu actions use them. Column settings and named layouts persist through
''' TabellaPostazioni and the registry, and two flags guard the DoEvents-driven waits.
''' </summary>
Public Class FormElencoPostazioniEreditato301


#Region " DICHIARAZIONE VARIABILI "

    ''' <summary>
    ''' Once InizializzaControllo sets this to True it stays True for the life of the form. Only the
    ''' first ShowNoDialogConDati call therefore creates the helper objects and reads the
    ''' configuration. Later calls skip that block and write server, database and timeout
    ''' themselves, so a second call with another server keeps the helpers and configuration from
    ''' the first.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Created in InizializzaControllo with the connection timeout and used here only to read the
    ''' application configuration. Every other method that needs stored-procedure helpers, such as
    ''' the database version, the connection strings or the single-row read, builds its own local SP
    ''' with the current timeout.
    ''' </summary>
    Private LogiXSP As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Supplies ImageListDinamica and the IMMAGINE_* indexes that every image-and-text cell uses.
    ''' InizializzaControllo creates it, and CaricaTabellaPostazioniAsincrona replaces it with a new
    ''' instance at the start of each load, before any row of that load is painted.
    ''' </summary>
    Private Icone As IconeHardware.Icone
    ''' <summary>
    ''' Shared helper for the XML export and mail actions and for the administrator check that
    ''' refuses the mail actions. InizializzaControllo builds it once with the connection timeout,
    ''' so it keeps the timeout of the first call even if a later ShowNoDialogConDati passes another
    ''' one.
    ''' </summary>
    Private ModuliComuni As ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Starts as DEMO and is replaced by the configuration read from the database on the first
    ''' initialisation. The only other use in this class is to pass it to the column-management
    ''' dialog, which may then offer columns according to that configuration.
    ''' </summary>
    Private ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = StoredProcedures.ConfigurazioneLanleRix.DEMO

    ''' <summary>
    ''' Caller-supplied title. When a load finishes, it is written back as the window text together
    ''' with the row count, and it is passed as both names of the query when the query is saved to
    ''' XML or sent by mail.
    ''' </summary>
    Private TitoloFinestra As String = ""

    ''' <summary>
    ''' Count query, run once by ShowNoDialogConDati only to size the progress bar. Its first column
    ''' of its first row must be readable with GetInt32, so a query that returns a bigint or a
    ''' decimal fails at that read rather than at execution.
    ''' </summary>
    Private StringaCountSQL As String = ""
    ''' <summary>
    ''' Nothing in this class assigns the two count fallbacks or the two query fallbacks.
    ''' SalvaQueryXMLConDialog300 therefore receives four empty strings, and the mail export does
    ''' not pass them at all.
    ''' </summary>
    Private StringaCountSQLFallBackPrimoLivello As String = ""
    Private StringaCountSQLFallBackSecondoLivello As String = ""
    ''' <summary>
    ''' Select query run by every load. Its result columns must come in the positional order that
    ''' CaricaTabellaPostazioniAsincrona reads, either with or without the container flag placed
    ''' between the seven SIDs and the description.
    ''' </summary>
    Private StringaQuerySQL As String = ""
    Private StringaQuerySQLFallBackPrimoLivello As String = ""
    Private StringaQuerySQLFallBackSecondoLivello As String = ""

    ''' <summary>
    ''' Structure-tree control given by the caller. Trova, Trasferisci and Elimina call into it and
    ''' take focus to it, and the automatic single-row dialog receives it. The double-click and
    ''' Proprietà paths pass FinestraMDIMain_global.Asset1 to the edit dialog instead.
    ''' </summary>
    Private PuntatoreAsset As LanleRix.Struttura.Asset

    ''' <summary>
    ''' The fields from here to NotePostazione hold one row at a time. The load loop fills them for
    ''' each result row, LeggiRigaTabellaPostazioni fills them for one grid row, and the painting
    ''' code and menu actions read whatever was written last. The read code does not fill the
    ''' Descrizione fields of the hierarchy levels, because painted descriptions come from
    ''' FunzioniTabelle lookups.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    Dim DescrizioneOrganizzazione As String
    Dim SIDArea As Guid
    Dim DescrizioneArea As String
    Dim SIDSito As Guid
    Dim DescrizioneSito As String
    Dim SIDBuilding As Guid
    Dim DescrizioneBuilding As String
    Dim SIDPiano As Guid
    Dim DescrizionePiano As String
    Dim SIDRoom As Guid
    Dim DescrizioneRoom As String
    Dim SIDPostazione As Guid
    ''' <summary>
    ''' SwContenitore and TipoPostazione are always set together: False maps to POSTAZIONE and True
    ''' to POSTAZIONE_CONTENITORE. Only TipoPostazione is read when the description cell chooses its
    ''' icon.
    ''' </summary>
    Dim SwContenitore As Boolean
    Dim TipoPostazione As Forms.TipoPostazioneLegacy
    Dim DescrizionePostazione As String
    ''' <summary>
    ''' Holds "---\---" when the login column cannot be read as a string, for example when the
    ''' database returns NULL for it. It is never left empty by the read code.
    ''' </summary>
    Dim LoginOperatoreModifica As String
    ''' <summary>
    ''' Compared with ModuloInizio.DATA_DUMMY before it is painted. A row carrying that value gets
    ''' no date in its cell, so the date column shows blank rather than the placeholder date.
    ''' </summary>
    Dim DataModifica As Date
    Dim UtenteDominioAssociato As String
    Dim EMail As String
    Dim Telefono As String
    Dim Telefono2 As String
    Dim TelefonoAbitazione As String
    Dim TelefonoAbitazione2 As String
    Dim TelefonoMobile As String
    Dim TelefonoFax As String
    Dim NotePostazione As String

    ''' <summary>
    ''' AggiungiTestataTabellaPostazioni replaces every one of these columns with a fresh instance
    ''' before each header build, so the instances created here only exist until the first load. The
    ''' seven hierarchy and description columns are image-and-text columns, because their cells
    ''' carry an icon as well as text. The remaining columns are plain text columns.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneArea As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSito As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuilding As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePiano As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoom As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione As New ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaLoginOperatoreModifica As New DataGridViewTextBoxColumn
    Private ColonnaDataModifica As New DataGridViewTextBoxColumn
    Private ColonnaUtenteDominio As New DataGridViewTextBoxColumn
    Private ColonnaEMail As New DataGridViewTextBoxColumn
    Private ColonnaTelefono As New DataGridViewTextBoxColumn
    Private ColonnaTelefono2 As New DataGridViewTextBoxColumn
    Private ColonnaTelefonoAbitazione As New DataGridViewTextBoxColumn
    Private ColonnaTelefonoAbitazione2 As New DataGridViewTextBoxColumn
    Private ColonnaTelefonoMobile As New DataGridViewTextBoxColumn
    Private ColonnaTelefonoFax As New DataGridViewTextBoxColumn
    Private ColonnaNotePostazione As New DataGridViewTextBoxColumn

    ''' <summary>
    ''' The caller's progress bar, kept by reference and not created by this form. EseguiClosing
    ''' resets and hides it, the load shows and advances it, and the multi-row transfer dialog
    ''' receives the same control, so its state reflects whichever of these touched it last.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Copy of the count result. Each row read re-applies it as Maximum, because the shared bar can
    ''' be changed elsewhere while DoEvents lets other events run. Example: a count of 250 gives
    ''' Maximum 250, and any rows beyond 250 leave the bar and title where they are.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' When True, the end of the next load opens the edit dialog if the result has exactly one row
    ''' and closes the form otherwise. The load clears it afterwards, so a manual reload from the
    ''' menu never repeats this.
    ''' </summary>
    Private SwMostraSchedaAutomatica As Boolean = False
    ''' <summary>
    ''' Set by EseguiClosing and never cleared. Every wait loop and row loop of the load checks it,
    ''' so a closing form stops reading rows and stops updating the grid, the bar and the title at
    ''' the next check.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Result of the last LeggiRigaTabellaPostazioni call. True means the connection or query
    ''' failed and the fields still hold earlier values. Trova, Trasferisci and Elimina check it and
    ''' stop before using those values.
    ''' </summary>
    Private SwErroreLetturaRiga As Boolean = False

    ''' <summary>
    ''' Column catalogue for the grid. Columns can be looked up by display order, by enum index or
    ''' by name, and the catalogue reads and writes visibility and order to the registry.
    ''' ShowNoDialogConDati replaces it with a new instance on each accepted call.
    ''' </summary>
    Private TabellaPostazioniInterno As TabellaPostazioni

#End Region

#Region " METODI PROPRI "

    ''' <summary>
    ''' Runs its body at most once per form. It records server, database and timeout, creates the
    ''' SP, icon and common-module helpers, and reads the configuration from the server and database
    ''' of that first call only.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Int16)

        If SwControlloInizializzato = False Then

            SwControlloInizializzato = True

            ' Marks the grid's query type as the postazioni list. This value is what the
            ' column-management dialog receives, while the query export calls name the same type
            ' directly.
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI

            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDatabase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            Me.LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Me.Icone = New LanleRix.IconeHardware.Icone
            Me.ModuliComuni = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' No Catch surrounds this read. An exception here leaves InizializzaControllo and
            ' ShowNoDialogConDati before the busy check and before any field of the new query is
            ' stored.
            Me.ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If

    End Sub

    ''' <summary>
    ''' Prepares the form for a query and shows it without a modal loop. It refuses while a load is
    ''' running, stores every argument, replaces the column catalogue and runs the count query to
    ''' size the progress bar. It returns True only when opening, executing and reading the count
    ''' all succeeded, and it never runs the select query itself.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Int16, _
                                        ByVal StringaCount As String, _
                                        ByVal StringaQuery As String, _
                                        ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar, _
                                        ByVal Titolo As String, _
                                        ByRef PuntaAsset As LanleRix.Struttura.Asset, _
                                        ByVal SwMostraSchedaAutomaticamenteSeUnicaRiga As Boolean) As Boolean

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader
        Dim ErroreLetturaDati As Boolean
        Dim ErroreApertura As Boolean
        Dim ErroreQuery As Boolean
        Dim DescrizioneErrore As String = ""
        Dim CountDati As Long
        Dim Asyn As IAsyncResult

        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' Only CaricaTabellaPostazioniAsincrona sets this flag. The check therefore rejects a new
        ' query while an earlier load of this same form is still pumping messages, which stops the
        ' stored queries and catalogue from changing under that load.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            ' Set again here because InizializzaControllo writes these three values only on its
            ' first call. Later calls would otherwise keep the first server, database and timeout.
            Me.NomeServer_internal = Server
            Me.NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut

            Me.SwMostraSchedaAutomatica = SwMostraSchedaAutomaticamenteSeUnicaRiga

            ' A local SP with the current timeout supplies both the reduced database version and
            ' the asynchronous connection string. The version is later passed to the query export
            ' and to the multi-row transfer dialog.
            Dim LSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

            Me.VersioneDataBase_internal = LSP.VersioneRidottaDatabase(Me.NomeServer, Me.NomeDatabase)

            ' A new catalogue for each accepted call, so column changes held only in the previous
            ' instance are not carried over to the next query shown in this form.
            Me.TabellaPostazioniInterno = New TabellaPostazioni

            Me.StringaCountSQL = StringaCount
            Me.StringaQuerySQL = StringaQuery

            Me.SwQuerySQLCollegata_internal = True

            ' The ByRef parameter is only read. Storing the reference lets the load, EseguiClosing
            ' and the transfer dialog all act on the caller's own bar.
            Me.ProgressBarCaricamentoDati = ProgressBarCaricamento

            Me.TitoloFinestra = Titolo

            Me.PuntatoreAsset = PuntaAsset

            ' The count runs through BeginExecuteReader, so the connection is built from the
            ' asynchronous connection string. LeggiRigaTabellaPostazioni, which reads
            ' synchronously, uses the plain one.
            Connessione = New SqlClient.SqlConnection(LSP.StringaConnessioneAsincrona(Me.NomeServer, Me.NomeDatabase))

            ' Each failure keeps the later steps from running, so DescrizioneErrore always holds
            ' the message of the first step that failed.
            Try

                Connessione.Open()

            Catch ex As Exception

                ErroreApertura = True
                DescrizioneErrore = ex.Message

            End Try

            If Not ErroreApertura Then

                Comando = New SqlClient.SqlCommand(StringaCountSQL, Connessione)

                Try

                    ' The count command gets no CommandTimeout, so the SqlClient default applies.
                    ' The select query, by contrast, sets 0 and has no client-side limit.
                    Asyn = Comando.BeginExecuteReader()

                Catch ex As Exception

                    ErroreQuery = True
                    DescrizioneErrore = ex.Message

                End Try

                If Not ErroreQuery Then

                    ' The loop below polls IsCompleted and pumps messages so the window stays
                    ' responsive while the count runs. It does not look at
                    ' SwRichiestaChiusuraForm, so it always waits until the server has answered.
                    Application.DoEvents()

                    While Not Asyn.IsCompleted

                        Application.DoEvents()

                    End While

                    Try

                        ' EndExecuteReader raises any server error of the count command at this
                        ' point, which is where such errors become ErroreLetturaDati.
                        DataReader = Comando.EndExecuteReader(Asyn)

                    Catch ex As Exception

                        ErroreLetturaDati = True
                        DescrizioneErrore = ex.Message

                    End Try

                    If Not ErroreLetturaDati Then

                        With DataReader

                            ' Only the first value of the first row is used. Example: a count
                            ' query returning 1250 sets both Maximum and the saved copy to 1250. A
                            ' query with no rows leaves CountDati at 0, so both become 0 and the
                            ' load later skips every bar update.
                            If .HasRows Then

                                .Read()
                                CountDati = .GetInt32(0)
                                Me.ProgressBarCaricamentoDati.Maximum = CountDati
                                Me.ProgressBarMaximumSalvato = CountDati

                            Else

                                Me.ProgressBarCaricamentoDati.Maximum = 0
                                Me.ProgressBarMaximumSalvato = CountDati

                            End If

                            .Close()

                        End With

                    End If

                End If

                ' Reached after any outcome of the count command, so the connection is closed even
                ' when EndExecuteReader failed. The reader is closed only on the path where it was
                ' obtained.
                Connessione.Close()

            End If

            ' A failed open, BeginExecuteReader or EndExecuteReader shows its message and
            ' returns False without showing the form.
            If Not ErroreLetturaDati And Not ErroreApertura And Not ErroreQuery Then

                ' Show returns at once and loading the grid is left to a separate
                ' CaricaTabellaPostazioniAsincrona call. The True result only means the count step
                ' worked.
                Me.Show()

                Return True

            Else

                MsgBox(DescrizioneErrore, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

                Return False

            End If

        Else

            ' Reached only when a load of this form is already running. No argument is stored and
            ' the caller gets False.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)

            Return False

        End If

    End Function

    ''' <summary>
    ''' Runs the base load, then tags the window as the postazioni list and sizes it. It sets the
    ''' grid up for full-row multi-selection with the postazioni context menu and user-movable
    ''' columns. Rows are cleared here, but columns are only built by the first load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_POSTAZIONI

        Me.CalcolaDimensioniInizialiFinestra()

        Me.GrigliaDatiVB.Visible = True

        Me.GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripPostazioni

        ' Letting users reorder columns raises DisplayIndexChanged, and that handler writes the
        ' new order to the registry on every move.
        Me.GrigliaDatiVB.AllowUserToOrderColumns = True
        Me.GrigliaDatiVB.MultiSelect = True

        Me.GrigliaDatiVB.SelectionMode = DataGridViewSelectionMode.FullRowSelect

        Me.GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Runs the base closing logic and then raises SwRichiestaChiusuraForm, which makes a running
    ''' load leave its loops at the next check. The shared bar is reset and hidden here because a
    ''' load stopped by closing skips its own bar cleanup.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        MyBase.EseguiClosing(sender, e)

        Me.SwRichiestaChiusuraForm = True

        Me.ProgressBarCaricamentoDati.Value = 0
        Me.ProgressBarCaricamentoDati.Visible = False

    End Sub


    ''' <summary>
    ''' Full reload of the grid. It rejects re-entry, clears the rows, rebuilds the columns and runs
    ''' the select query asynchronously while showing elapsed time in the title. It then streams
    ''' rows into the buffer fields, painting each one. At the end it sets the title with the row
    ''' count and, when SwMostraSchedaAutomatica is set, opens the edit dialog for a single row or
    ''' closes the form.
    ''' </summary>
    Public Overrides Sub CaricaTabellaPostazioniAsincrona()

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader
        Dim ErroreApertura As Boolean
        Dim ErroreQuery As Boolean
        Dim ErroreLetturaDati As Boolean
        Dim DescrizioneErrore As String = ""
        Dim CountRighe As Long
        Dim IndiceColonna As Integer
        Dim ErroreRiconoscimentoIndirizzoLivelloMassimoPostazione As Boolean = False
        ' Created on every call but used only on the automatic single-row path at the end.
        Dim FormModificaPostazione As New FormModificaPostazione301
        Dim ListaPuntatoriOggettoPostazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione

        Dim LSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)
        Dim Cronometro As New System.Diagnostics.Stopwatch
        Dim StringaDurataTimer As String = ""
        Dim Asyn As IAsyncResult

        ' The flag is cleared only at the end of the guarded block. Calls that arrive through
        ' DoEvents during the load, such as Aggiorna or a layout being applied, get the busy
        ' message instead of starting a nested reload.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            Icone = New LanleRix.IconeHardware.Icone

            ' Rows are cleared first and the header is rebuilt next from the catalogue's current
            ' visibility and order, so a column or layout change applied just before this call
            ' takes effect in this load.
            Me.GrigliaDatiVB.Rows.Clear()

            AggiungiTestataTabellaPostazioni()

            Connessione = New SqlClient.SqlConnection(LSP.StringaConnessioneAsincrona(Me.NomeServer, Me.NomeDatabase))

            Try

                Connessione.Open()

            Catch ex As Exception

                ErroreApertura = True
                DescrizioneErrore = ex.Message
                ' An open failure is reported right here, and ErroreApertura skips every remaining
                ' step, so the title and progress bar are left as they were.
                MsgBox(DescrizioneErrore, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If Not ErroreApertura Then

                Comando = New SqlClient.SqlCommand(StringaQuerySQL, Connessione)

                ' A CommandTimeout of 0 lets the select query run with no client-side limit. The
                ' only way to end a long wait from the client is to close the form, which leaves
                ' the wait loop below.
                Comando.CommandTimeout = 0

                Try

                    Asyn = Comando.BeginExecuteReader()

                Catch ex As Exception

                    ErroreQuery = True
                    MsgBox(ex.Message, _
                           MsgBoxStyle.Critical, _
                           My.Resources.Attenzione)

                End Try

                If Not ErroreQuery Then

                    ' The title switches to the loading text and the stopwatch starts right after
                    ' the command is sent. The time shown therefore covers both the wait for the
                    ' server and the row reading.
                    Application.DoEvents()

                    Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso
                    Cronometro.Start()

                    ' Polls until the reader is ready or the form is closing. The title update and
                    ' the message pump run only on polls where the elapsed milliseconds are an
                    ' exact multiple of 500.
                    While Not Asyn.IsCompleted And Not SwRichiestaChiusuraForm

                        If Cronometro.ElapsedMilliseconds Mod 500 = 0 Then

                            ' Builds mm:ss by prefixing "00" and keeping the last two characters.
                            ' Example: 75 seconds gives Minutes 1 and Seconds 15, so "001" becomes
                            ' "01" and "0015" becomes "15", shown as "01:15". Minutes is the
                            ' minute component only, so 61 minutes also shows as "01".
                            StringaDurataTimer = Strings.Right("00" & CStr(Cronometro.Elapsed.Minutes), 2)
                            StringaDurataTimer &= ":" & Strings.Right("00" & CStr(Cronometro.Elapsed.Seconds), 2)

                            Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & StringaDurataTimer & ")"

                            Application.DoEvents()

                        End If

                    End While

                    ' When closing was requested the reader is never ended, and control goes
                    ' straight to closing the connection.
                    If Not SwRichiestaChiusuraForm Then

                        Try

                            DataReader = Comando.EndExecuteReader(Asyn)

                        Catch ex As Exception

                            ErroreLetturaDati = True
                            DescrizioneErrore = ex.Message

                        End Try

                        If Not ErroreLetturaDati Then

                            With DataReader

                                ' An empty result leaves the grid with its header only and
                                ' CountRighe at 0, and the bar is not made visible.
                                If .HasRows Then

                                    CountRighe = 0

                                    ' The bar starts at 0 and becomes visible only once the result
                                    ' has rows.
                                    Me.ProgressBarCaricamentoDati.Visible = True
                                    Me.ProgressBarCaricamentoDati.Value = CountRighe

                                    Try

                                        ' Read is evaluated before the close flag because VB's And
                                        ' evaluates both operands. One more row can therefore be
                                        ' fetched after closing is requested, but that row is not
                                        ' painted.
                                        While .Read And Not Me.SwRichiestaChiusuraForm

                                            ' Pumps messages on rows 0, 30, 60 and so on, because
                                            ' the check comes before the count is increased. These
                                            ' pumps are what let the close button and menu events
                                            ' run during a long read.
                                            If CountRighe Mod 30 = 0 Then

                                                Application.DoEvents()

                                            End If

                                            If Not SwRichiestaChiusuraForm Then

                                                Me.ProgressBarCaricamentoDati.Maximum = Me.ProgressBarMaximumSalvato
                                                Me.ProgressBarCaricamentoDati.Visible = True

                                            End If

                                            ' Columns are read by position. With the container
                                            ' flag: 0–6 are the SIDs from organisation to
                                            ' postazione, 7 the flag, 8 the description, 9 login,
                                            ' 10 modification date, 11 domain user, 12 e-mail, 13
                                            ' phone, 14 phone 2, 15 mobile, 16 fax, 17 home phone,
                                            ' 18 home phone 2, 19 notes. Without the flag, every
                                            ' position from the description onward is one lower.
                                            ' E-mail precedes the phones here, unlike the SELECT
                                            ' in LeggiRigaTabellaPostazioni.
                                            IndiceColonna = 0

                                            Me.SIDOrganizzazione = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Me.SIDArea = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Me.SIDSito = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Me.SIDBuilding = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Me.SIDPiano = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Me.SIDRoom = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Me.SIDPostazione = .GetGuid(IndiceColonna)
                                            IndiceColonna += 1

                                            Try

                                                ' The first attempt assumes that the column after
                                                ' the seven SIDs is the description. GetString fails
                                                ' when that column is not text, as with a bit flag,
                                                ' and that failure selects the container-flag
                                                ' layout.
                                                Me.DescrizionePostazione = Trim(.GetString(IndiceColonna))
                                                Me.SwContenitore = False
                                                Me.TipoPostazione = LanleRix.Forms.TipoPostazioneLegacy.POSTAZIONE

                                            Catch ex As Exception

                                                ' The flag is declared once per call and never
                                                ' cleared between rows. After the first failure, the
                                                ' container branch below runs for every later row of
                                                ' this load.
                                                ErroreRiconoscimentoIndirizzoLivelloMassimoPostazione = True

                                            End Try

                                            If ErroreRiconoscimentoIndirizzoLivelloMassimoPostazione Then

                                                ' Same position as the failed string read. The flag
                                                ' then decides the postazione type, and the
                                                ' description is read from the next column.
                                                Me.SwContenitore = .GetBoolean(IndiceColonna)

                                                If Me.SwContenitore = False Then

                                                    Me.TipoPostazione = LanleRix.Forms.TipoPostazioneLegacy.POSTAZIONE

                                                Else

                                                    Me.TipoPostazione = LanleRix.Forms.TipoPostazioneLegacy.POSTAZIONE_CONTENITORE

                                                End If

                                                IndiceColonna += 1

                                                Me.DescrizionePostazione = Trim(.GetString(IndiceColonna))

                                            End If

                                            ' From here on both layouts read the same sequence,
                                            ' offset by the one column the flag occupied.
                                            IndiceColonna += 1

                                            Try

                                                ' SqlDataReader.GetString raises on NULL, so a NULL
                                                ' login falls back to "---\---" instead of ending
                                                ' the load.
                                                Me.LoginOperatoreModifica = Trim(.GetString(IndiceColonna))

                                            Catch ex As Exception

                                                Me.LoginOperatoreModifica = "---" & "\" & "---"

                                            End Try

                                            IndiceColonna += 1
                                            ' Not guarded. A NULL modification date raises, leaves
                                            ' the row loop through the outer Catch and keeps the
                                            ' rows painted so far.
                                            Me.DataModifica = .GetDateTime(IndiceColonna)

                                            IndiceColonna += 1

                                            Try

                                                ' A NULL domain user becomes an empty string, so the
                                                ' cell stays blank.
                                                Me.UtenteDominioAssociato = Trim(.GetString(IndiceColonna))

                                            Catch ex As Exception

                                                Me.UtenteDominioAssociato = ""

                                            End Try

                                            IndiceColonna += 1
                                            ' E-mail, the phones and the notes have no Catch of
                                            ' their own. A NULL in any of them ends the row loop
                                            ' with a message box, and the grid keeps every row
                                            ' added before it.
                                            Me.EMail = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.Telefono = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.Telefono2 = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.TelefonoMobile = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.TelefonoFax = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.TelefonoAbitazione = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.TelefonoAbitazione2 = Trim(.GetString(IndiceColonna))

                                            IndiceColonna += 1
                                            Me.NotePostazione = Trim(.GetString(IndiceColonna))

                                            ' Paints the row from the buffer fields just filled.
                                            ' It has to run before the next Read overwrites them.
                                            AggiungiRigaTabellaPostazioni()

                                            CountRighe += 1

                                            If Not SwRichiestaChiusuraForm Then

                                                ' The bar and title advance only while the row count
                                                ' stays within the Maximum taken from the count
                                                ' query. Example: with Maximum 100 and 105 result
                                                ' rows, rows 101 to 105 are still added, but the bar
                                                ' stays at 100 and the title stops advancing until
                                                ' the final title is written.
                                                If CountRighe <= Me.ProgressBarCaricamentoDati.Maximum Then

                                                    Me.ProgressBarCaricamentoDati.Value = CountRighe

                                                    StringaDurataTimer = Strings.Right("00" & CStr(Cronometro.Elapsed.Minutes), 2)
                                                    StringaDurataTimer &= ":" & Strings.Right("00" & CStr(Cronometro.Elapsed.Seconds), 2)

                                                    Me.Text = My.Resources.Elenco_postazioni & " - " & My.Resources.Caricamento_in_corso & " (" & StringaDurataTimer & ")"

                                                End If

                                            End If

                                        End While

                                    Catch ex As Exception

                                        ' Any exception in the row loop ends the loop here,
                                        ' whether it comes from a NULL in an unguarded column or
                                        ' from painting a cell. Rows added so far remain, and the
                                        ' reader is still closed below.
                                        MsgBox(ex.Message, _
                                                MsgBoxStyle.Critical, _
                                                My.Resources.Attenzione)

                                    End Try

                                End If

                                .Close()

                            End With

                        Else

                            MsgBox(DescrizioneErrore, _
                                   MsgBoxStyle.Critical, _
                                   My.Resources.Attenzione)

                        End If

                    End If

                End If

                ' Closed whether the reader succeeded, failed or was skipped because the form was
                ' closing.
                Connessione.Close()

                ' The final title is the caller's title followed by the row count and the
                ' lowercased Elementi text. Example: a title "Q" with 42 rows gives "Q (42 ", then
                ' that word and ")". The bar is hidden only on this non-closing path.
                If Not SwRichiestaChiusuraForm Then

                    Me.GrigliaDatiVB.AutoResizeColumns()

                    Me.Text = Me.TitoloFinestra & " (" & CountRighe & " " & My.Resources.Elementi.ToLower & ")"

                    Me.ProgressBarCaricamentoDati.Visible = False

                End If

                Cronometro.Stop()

                ' This step runs even after closing was requested. The one-row case reads its
                ' pointer from SelectedRows(0), so that row must be selected when the load ends.
                If Me.SwMostraSchedaAutomatica Then

                    If Me.GrigliaDatiVB.Rows.Count = 1 Then

                        'mostra scheda

                        Application.DoEvents()

                        ' Tag holds the PuntatoreOggettoPostazione stored by
                        ' AggiungiRigaTabellaPostazioni. Its organisation and postazione SIDs
                        ' identify the record that the dialog opens.
                        ListaPuntatoriOggettoPostazione = Me.GrigliaDatiVB.SelectedRows(0).Tag

                        FormModificaPostazione.ShowDialogConDati(Me.NomeServer, _
                                                              Me.NomeDatabase, _
                                                              Me.ConnectionTimeOut_internal, _
                                                              ListaPuntatoriOggettoPostazione.SIDOrganizzazione, _
                                                              ListaPuntatoriOggettoPostazione.SIDPostazione, _
                                                              GrigliaDatiVB, _
                                                              Me.PuntatoreAsset, _
                                                              Me)
                    Else

                        ' Zero rows and more than one row both close the form and show the same
                        ' La_postazione_selezionata_non_esiste message.
                        Me.Close()

                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, _
                                    MsgBoxStyle.Exclamation, _
                                    My.Resources.Attenzione)

                    End If

                    ' Cleared so that a later reload, whether from Aggiorna, a layout or a column
                    ' change, does not open the dialog again.
                    Me.SwMostraSchedaAutomatica = False

                End If

            End If

            ' Reached after every guarded load, whatever failed along the way, so the form can
            ' accept the next load.
            Me.SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else

            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the grid columns from the catalogue. It walks display positions from PRIMA_COLONNA
    ''' to ULTIMA_COLONNA, so columns enter the grid in the saved order. For each defined position
    ''' it configures the matching column with the catalogue's header, uppercased name and
    ''' visibility. Hidden columns are still added, so the column dialog, which works on the grid's
    ''' columns, can show them again.
    ''' </summary>
    Public Overrides Sub AggiungiTestataTabellaPostazioni()

        Dim IndiceColonna As Integer

        Me.ColonnaDescrizioneOrganizzazione = New ImageControls.DataGridViewImageAndTextColumn
        Me.ColonnaDescrizioneArea = New ImageControls.DataGridViewImageAndTextColumn
        Me.ColonnaDescrizioneSito = New ImageControls.DataGridViewImageAndTextColumn
        Me.ColonnaDescrizioneBuilding = New ImageControls.DataGridViewImageAndTextColumn
        Me.ColonnaDescrizionePiano = New ImageControls.DataGridViewImageAndTextColumn
        Me.ColonnaDescrizioneRoom = New ImageControls.DataGridViewImageAndTextColumn
        Me.ColonnaDescrizionePostazione = New ImageControls.DataGridViewImageAndTextColumn

        Me.ColonnaLoginOperatoreModifica = New DataGridViewTextBoxColumn
        Me.ColonnaDataModifica = New DataGridViewTextBoxColumn
        Me.ColonnaUtenteDominio = New DataGridViewTextBoxColumn
        Me.ColonnaEMail = New DataGridViewTextBoxColumn
        Me.ColonnaTelefono = New DataGridViewTextBoxColumn
        Me.ColonnaTelefono2 = New DataGridViewTextBoxColumn
        Me.ColonnaTelefonoAbitazione = New DataGridViewTextBoxColumn
        Me.ColonnaTelefonoAbitazione2 = New DataGridViewTextBoxColumn
        Me.ColonnaTelefonoMobile = New DataGridViewTextBoxColumn
        Me.ColonnaTelefonoFax = New DataGridViewTextBoxColumn
        Me.ColonnaNotePostazione = New DataGridViewTextBoxColumn

        ' Every column is removed and re-added, so order or widths the user changed by hand are
        ' replaced by the catalogue's order and the next automatic resize.
        Me.GrigliaDatiVB.Columns.Clear()

        For IndiceColonna = Me.TabellaPostazioniInterno.PRIMA_COLONNA To Me.TabellaPostazioniInterno.ULTIMA_COLONNA

            ' Positions with no column defined are skipped, so a gap in the saved order does not
            ' stop the build.
            If Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna) IsNot Nothing Then

                ' Each case below sets the same properties on its own column. Tag keeps the enum
                ' index and Name keeps the uppercased catalogue name, which both row painters use
                ' as the key to find the cell.
                Select Case Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna

                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE

                        Me.ColonnaDescrizioneOrganizzazione.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        ' Every column, including the date column, is declared string-typed with
                        ' an empty format and left-aligned.
                        Me.ColonnaDescrizioneOrganizzazione.ValueType = New String("a").GetType
                        ' FontStyle.Regular is 0, so "Style Or Regular" leaves the grid's style
                        ' unchanged and the column font simply copies the grid font.
                        Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneOrganizzazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneOrganizzazione.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneOrganizzazione.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        ' Visibility comes from the catalogue, and the row painters write a cell
                        ' only when the same flag is set. A column that was hidden during a load
                        ' therefore stays empty until a reload after it is shown again.
                        Me.ColonnaDescrizioneOrganizzazione.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneOrganizzazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneOrganizzazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneOrganizzazione)

                    ' Same settings as the organisation column; only the catalogue entry read for
                    ' this enum index differs.
                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA

                        Me.ColonnaDescrizioneArea.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneArea.ValueType = New String("a").GetType
                        Me.ColonnaDescrizioneArea.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneArea.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneArea.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneArea.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneArea.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneArea.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneArea.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneArea.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneArea)

                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO

                        Me.ColonnaDescrizioneSito.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneSito.ValueType = New String("a").GetType
                        Me.ColonnaDescrizioneSito.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneSito.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneSito.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneSito.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneSito.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneSito.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneSito.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneSito.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneSito)

                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING

                        Me.ColonnaDescrizioneBuilding.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneBuilding.ValueType = New String("a").GetType
                        Me.ColonnaDescrizioneBuilding.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneBuilding.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneBuilding.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneBuilding.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneBuilding.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneBuilding.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneBuilding.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneBuilding.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneBuilding)

                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO

                        Me.ColonnaDescrizionePiano.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizionePiano.ValueType = New String("a").GetType
                        Me.ColonnaDescrizionePiano.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizionePiano.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePiano.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePiano.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizionePiano.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizionePiano.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizionePiano.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePiano.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePiano)

                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM

                        Me.ColonnaDescrizioneRoom.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizioneRoom.ValueType = New String("a").GetType
                        Me.ColonnaDescrizioneRoom.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizioneRoom.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizioneRoom.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizioneRoom.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizioneRoom.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizioneRoom.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizioneRoom.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizioneRoom.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizioneRoom)

                    Case IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE

                        Me.ColonnaDescrizionePostazione.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDescrizionePostazione.ValueType = New String("a").GetType
                        Me.ColonnaDescrizionePostazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDescrizionePostazione.DefaultCellStyle.Format = ""
                        Me.ColonnaDescrizionePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDescrizionePostazione.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDescrizionePostazione.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDescrizionePostazione.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDescrizionePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDescrizionePostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDescrizionePostazione)

                    Case IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA

                        Me.ColonnaLoginOperatoreModifica.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaLoginOperatoreModifica.ValueType = New String("a").GetType
                        Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Format = ""
                        Me.ColonnaLoginOperatoreModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaLoginOperatoreModifica.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaLoginOperatoreModifica.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaLoginOperatoreModifica.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaLoginOperatoreModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaLoginOperatoreModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaLoginOperatoreModifica)

                    ' The date column follows the text-column pattern, but the painters store a
                    ' Date value in it rather than a string.
                    Case IndiceColonnaTabellaPostazioni.DATA_MODIFICA

                        Me.ColonnaDataModifica.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaDataModifica.ValueType = New String("a").GetType
                        Me.ColonnaDataModifica.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaDataModifica.DefaultCellStyle.Format = ""
                        Me.ColonnaDataModifica.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaDataModifica.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaDataModifica.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaDataModifica.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaDataModifica.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaDataModifica.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaDataModifica)

                    ' The order of these cases does not matter: columns enter the grid in the
                    ' order of the outer loop, not in the order the cases are listed.
                    Case IndiceColonnaTabellaPostazioni.TELEFONO

                        Me.ColonnaTelefono.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefono.ValueType = New String("a").GetType
                        Me.ColonnaTelefono.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefono.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefono.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefono.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefono.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefono.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefono.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefono.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefono)

                    Case IndiceColonnaTabellaPostazioni.EMAIL

                        Me.ColonnaEMail.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaEMail.ValueType = New String("a").GetType
                        Me.ColonnaEMail.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaEMail.DefaultCellStyle.Format = ""
                        Me.ColonnaEMail.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaEMail.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaEMail.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaEMail.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaEMail.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaEMail.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaEMail)

                    Case IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO

                        Me.ColonnaUtenteDominio.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaUtenteDominio.ValueType = New String("a").GetType
                        Me.ColonnaUtenteDominio.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaUtenteDominio.DefaultCellStyle.Format = ""
                        Me.ColonnaUtenteDominio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaUtenteDominio.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaUtenteDominio.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaUtenteDominio.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaUtenteDominio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaUtenteDominio.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaUtenteDominio)

                    Case IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE

                        Me.ColonnaNotePostazione.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaNotePostazione.ValueType = New String("a").GetType
                        Me.ColonnaNotePostazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaNotePostazione.DefaultCellStyle.Format = ""
                        Me.ColonnaNotePostazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaNotePostazione.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaNotePostazione.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaNotePostazione.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaNotePostazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaNotePostazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaNotePostazione)

                    Case IndiceColonnaTabellaPostazioni.TELEFONO_2

                        Me.ColonnaTelefono2.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefono2.ValueType = New String("a").GetType
                        Me.ColonnaTelefono2.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefono2.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefono2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefono2.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefono2.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefono2.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefono2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefono2.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefono2)

                    Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE

                        Me.ColonnaTelefonoAbitazione.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefonoAbitazione.ValueType = New String("a").GetType
                        Me.ColonnaTelefonoAbitazione.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefonoAbitazione.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefonoAbitazione.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefonoAbitazione.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefonoAbitazione.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefonoAbitazione.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefonoAbitazione.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefonoAbitazione.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoAbitazione)

                    Case IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2

                        Me.ColonnaTelefonoAbitazione2.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefonoAbitazione2.ValueType = New String("a").GetType
                        Me.ColonnaTelefonoAbitazione2.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefonoAbitazione2.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefonoAbitazione2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefonoAbitazione2.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefonoAbitazione2.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefonoAbitazione2.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefonoAbitazione2.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefonoAbitazione2.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoAbitazione2)

                    Case IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE

                        Me.ColonnaTelefonoMobile.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefonoMobile.ValueType = New String("a").GetType
                        Me.ColonnaTelefonoMobile.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefonoMobile.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefonoMobile.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefonoMobile.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefonoMobile.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefonoMobile.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefonoMobile.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefonoMobile.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoMobile)

                    Case IndiceColonnaTabellaPostazioni.TELEFONO_FAX

                        Me.ColonnaTelefonoFax.Tag = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IndiceColonna
                        Me.ColonnaTelefonoFax.ValueType = New String("a").GetType
                        Me.ColonnaTelefonoFax.DefaultCellStyle.Font = New System.Drawing.Font(Me.GrigliaDatiVB.Font, Me.GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                        Me.ColonnaTelefonoFax.DefaultCellStyle.Format = ""
                        Me.ColonnaTelefonoFax.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                        Me.ColonnaTelefonoFax.HeaderText = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).IntestazioneColonna
                        Me.ColonnaTelefonoFax.Name = UCase(Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).NomeColonna)
                        Me.ColonnaTelefonoFax.Visible = Me.TabellaPostazioniInterno.ColonnaPerOrdine(IndiceColonna).SwMostraColonna
                        Me.ColonnaTelefonoFax.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                        Me.ColonnaTelefonoFax.SortMode = DataGridViewColumnSortMode.Automatic
                        Me.GrigliaDatiVB.Columns.Add(Me.ColonnaTelefonoFax)

                End Select

            End If

        Next

    End Sub

    ''' <summary>
    ''' Appends one grid row and fills it from the buffer fields. The Tag receives the organisation
    ''' and postazione SIDs, and each visible column gets its value. Hierarchy columns look up their
    ''' descriptions by SID, with one FunzioniTabelle call per visible level for every row, so a
    ''' load with all six levels shown makes six calls per row. Only LeggiRigaTabellaPostazioni
    ''' repeats this painting, for a row that already exists.
    ''' </summary>
    Private Sub AggiungiRigaTabellaPostazioni()

        Dim NuovaCella As DataGridViewCell
        Dim ImageAndTextCell As ImageControls.DataGridViewImageAndTextCell
        Dim Descrizione As String = ""
        Dim Cont As Integer

        Cont = GrigliaDatiVB.Rows.Add

        ' This pointer is the only per-row data kept outside the cells. Double-click, Proprietà,
        ' the transfer list and LeggiRigaTabellaPostazioni all read it back.
        GrigliaDatiVB.Rows(Cont).Tag = New LanleRix.StoredProcedures.PuntatoreOggettoPostazione(SIDOrganizzazione, SIDPostazione)

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

            Descrizione = ""
            ' The cell is found by the uppercased catalogue name and taken as an image-and-text
            ' cell, so the column built for this index must be an image-and-text column.
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, Cont)

            ' The lookup fills Descrizione by reference and returns whether it succeeded. On
            ' failure the text turns red and the _VIETATA icon is used, while whatever Descrizione
            ' holds is still shown.
            If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione) Then

                ImageAndTextCell.Style.ForeColor = Color.Black
                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE)

            Else

                ImageAndTextCell.Style.ForeColor = Color.Red
                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA)

            End If

            ImageAndTextCell.Testo = Descrizione
            ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then

            Descrizione = ""
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, Cont)

            ' This parses as (SIDArea.ToString = GUID_SISTEMA.ToString) = False, so the lookup
            ' branch runs for any area other than GUID_SISTEMA. Rows in the GUID_SISTEMA area
            ' instead show the Carico text in green bold when SIDPostazione equals
            ' GUID_POSTAZIONE_CARICO, and the Scarico text in red bold otherwise. The site,
            ' building, floor, room and description columns repeat this three-way choice.
            If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                ' The area lookup is keyed by organisation and area. Each deeper level adds its
                ' own SID to the key, up to six SIDs for the room.
                If FunzioniTabelle.LeggiDescrizioneArea(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea) Then

                    ImageAndTextCell.Style.ForeColor = Color.Black
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_AREA)

                Else

                    ImageAndTextCell.Style.ForeColor = Color.Red
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_AREA_VIETATA)

                End If

                ImageAndTextCell.Testo = Descrizione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                ' Bold is added to the grid's own style. Example: an italic grid font gives bold
                ' italic here, while the lookup branches keep the plain style.
                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                ImageAndTextCell.Testo = My.Resources.Carico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Green

            Else

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                ImageAndTextCell.Testo = My.Resources.Scarico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Red

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then

            Descrizione = ""
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, Cont)

            If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                ' Keyed by organisation, area and site, so a site whose area no longer matches
                ' fails the lookup and is painted red.
                If FunzioniTabelle.LeggiDescrizioneSito(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito) Then

                    ImageAndTextCell.Style.ForeColor = Color.Black
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SITO)

                Else

                    ImageAndTextCell.Style.ForeColor = Color.Red
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SITO_VIETATO)

                End If

                ImageAndTextCell.Testo = Descrizione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                ImageAndTextCell.Testo = My.Resources.Carico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Green

            Else

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                ImageAndTextCell.Testo = My.Resources.Scarico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Red

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then

            Descrizione = ""
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, Cont)

            If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                ' Keyed by four SIDs, from organisation to building.
                If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) Then

                    ImageAndTextCell.Style.ForeColor = Color.Black
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_BUILDING)

                Else

                    ImageAndTextCell.Style.ForeColor = Color.Red
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_BUILDING_VIETATO)

                End If

                ImageAndTextCell.Testo = Descrizione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                ImageAndTextCell.Testo = My.Resources.Carico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Green

            Else

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                ImageAndTextCell.Testo = My.Resources.Scarico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Red

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then

            Descrizione = ""
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, Cont)

            If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                ' Keyed by five SIDs, from organisation to floor.
                If FunzioniTabelle.LeggiDescrizionePiano(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) Then

                    ImageAndTextCell.Style.ForeColor = Color.Black
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PIANO)

                Else

                    ImageAndTextCell.Style.ForeColor = Color.Red
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PIANO_VIETATO)

                End If

                ImageAndTextCell.Testo = Descrizione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                ImageAndTextCell.Testo = My.Resources.Carico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Green

            Else

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                ImageAndTextCell.Testo = My.Resources.Scarico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Red

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then

            Descrizione = ""
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, Cont)

            If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                ' Keyed by all six hierarchy SIDs, from organisation to room.
                If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) Then

                    ImageAndTextCell.Style.ForeColor = Color.Black
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ROOM)

                Else

                    ImageAndTextCell.Style.ForeColor = Color.Red
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ROOM_VIETATA)

                End If

                ImageAndTextCell.Testo = Descrizione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                ImageAndTextCell.Testo = My.Resources.Carico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Green

            Else

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                ImageAndTextCell.Testo = My.Resources.Scarico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Red

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

            Descrizione = ""
            ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, Cont)

            ' The description column needs no lookup: its text comes from DescrizionePostazione
            ' and its icon from TipoPostazione. A type outside the two listed cases leaves the
            ' image as it was.
            If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                Select Case TipoPostazione

                    Case Forms.TipoPostazioneLegacy.POSTAZIONE
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE)

                    Case Forms.TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_CONTENITORE)

                End Select

                ImageAndTextCell.Testo = Me.DescrizionePostazione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                ImageAndTextCell.Style.ForeColor = Color.Black

            ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                ImageAndTextCell.Testo = My.Resources.Carico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Green

            Else

                ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                ImageAndTextCell.Testo = My.Resources.Scarico
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                ImageAndTextCell.Style.ForeColor = Color.Red

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.LoginOperatoreModifica

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then

            ' A row whose date equals ModuloInizio.DATA_DUMMY gets no value, so its date cell
            ' stays empty.
            If Me.DataModifica <> ModuloInizio.DATA_DUMMY Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, Cont)
                NuovaCella.Value = Me.DataModifica

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.Telefono

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, Cont)
            NuovaCella.Value = Me.EMail

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.UtenteDominioAssociato

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, Cont)
            ' Notes are shown after NormalizzaCampoFreeText. When normalising changes the text,
            ' the full original goes to the tooltip. Otherwise the tooltip is cleared, so a
            ' repaint by LeggiRigaTabellaPostazioni does not keep an outdated tooltip.
            NuovaCella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(Me.NotePostazione)

            If NuovaCella.Value <> Me.NotePostazione Then

                NuovaCella.ToolTipText = Me.NotePostazione

            Else

                NuovaCella.ToolTipText = ""

            End If

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_2).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_2).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.Telefono2

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.TelefonoAbitazione

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.TelefonoAbitazione2

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.TelefonoMobile

        End If

        If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).SwMostraColonna Then

            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).NomeColonna)).Index, Cont)
            NuovaCella.Value = Me.TelefonoFax

        End If

        ' Column widths are recomputed only while rows are added inside or just below the visible
        ' area. Example: with row 0 at the top and 20 rows fully shown, rows 0 to 20 trigger
        ' AutoResizeColumns and later rows do not. The load resizes once more after the last row.
        If Cont <= Me.GrigliaDatiVB.FirstDisplayedScrollingRowIndex + Me.GrigliaDatiVB.DisplayedRowCount(False) Then

            Me.GrigliaDatiVB.AutoResizeColumns()

        End If

    End Sub

    ''' <summary>
    ''' Refreshes one existing grid row from the database and repaints its visible cells, leaving
    ''' the buffer fields holding that row. Callers read SwErroreLetturaRiga afterwards. A negative
    ''' row number skips everything except the final message pump.
    ''' </summary>
    Public Sub LeggiRigaTabellaPostazioni(ByVal NumeroRiga As Integer)

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim DataReader As SqlClient.SqlDataReader
        Dim ErroreApertura As Boolean
        Dim ErroreQuery As Boolean
        Dim Descrizione As String
        Dim ImageAndTextCell As ImageControls.DataGridViewImageAndTextCell
        Dim NuovaCella As DataGridViewCell
        Dim StringaSQL As String
        Dim LSP As New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        ' Cleared first, so a failure from an earlier call does not stop the callers of this one.
        Me.SwErroreLetturaRiga = False

        If NumeroRiga >= 0 Then

            With Me.GrigliaDatiVB.Rows(NumeroRiga)

                ' Tag is read late-bound and must hold the PuntatoreOggettoPostazione stored by
                ' AggiungiRigaTabellaPostazioni. These SIDs stay in the fields even if the read
                ' below fails.
                Me.SIDOrganizzazione = .Tag.SIDOrganizzazione
                Me.SIDPostazione = .Tag.SIDPostazione

            End With

            ' A synchronous read, so the plain connection string is enough here.
            Connessione = New SqlClient.SqlConnection(LSP.StringaConnessione(Me.NomeServer, Me.NomeDatabase))

            Try

                Connessione.Open()

            Catch ex As Exception

                ErroreApertura = True
                Descrizione = ex.Message

            End Try

            If Not ErroreApertura Then

                ' This SELECT has its own fixed layout. The container flag is always at index 7,
                ' login and domain user are resolved through suser_sname, and e-mail sits at index
                ' 18 after the six phone columns. That is why the reads below use constant indexes
                ' instead of the load's running counter.
                StringaSQL = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
                StringaSQL &= " SIDPiano, SIDRoom, SIDPostazione, Contenitore, DescrizionePostazione,"
                StringaSQL &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
                StringaSQL &= " DataModifica, suser_sname(SIDUtenteDominioAssociato), Telefono, Telefono2,"
                StringaSQL &= " TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, EMail, NotePostazione"
                StringaSQL &= " from Postazioni"
                ' Filters by the two SIDs from the row's Tag, written into the SQL text as GUID
                ' strings.
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)

                Try

                    DataReader = Comando.ExecuteReader()

                Catch ex As Exception

                    ErroreQuery = True
                    Descrizione = ex.Message

                End Try

                If Not ErroreQuery Then

                    With DataReader

                        ' If no row matches, only the two SIDs from the Tag are updated. All
                        ' other fields keep what the previous read left, and the cells below are
                        ' rewritten from those values.
                        If .HasRows Then

                            .Read()

                            Me.SIDOrganizzazione = .GetGuid(0)
                            Me.SIDArea = .GetGuid(1)
                            Me.SIDSito = .GetGuid(2)
                            Me.SIDBuilding = .GetGuid(3)
                            Me.SIDPiano = .GetGuid(4)
                            Me.SIDRoom = .GetGuid(5)
                            Me.SIDPostazione = .GetGuid(6)

                            ' Here the flag is always present, so the type is taken from it
                            ' directly, without the string-first attempt the load uses.
                            Me.SwContenitore = .GetBoolean(7)

                            If Me.SwContenitore = False Then

                                Me.TipoPostazione = LanleRix.Forms.TipoPostazioneLegacy.POSTAZIONE

                            Else

                                Me.TipoPostazione = LanleRix.Forms.TipoPostazioneLegacy.POSTAZIONE_CONTENITORE

                            End If

                            Me.DescrizionePostazione = Trim(.GetString(8))

                            Try

                                ' As in the load, a NULL login becomes "---\---" and a NULL domain
                                ' user becomes an empty string. NULLs in the phone, e-mail and
                                ' notes columns are not caught and raise out of this method.
                                Me.LoginOperatoreModifica = Trim(.GetString(9))

                            Catch ex As Exception

                                Me.LoginOperatoreModifica = "---" & "\" & "---"

                            End Try

                            Me.DataModifica = .GetDateTime(10)

                            Try

                                Me.UtenteDominioAssociato = Trim(.GetString(11))

                            Catch ex As Exception

                                Me.UtenteDominioAssociato = ""

                            End Try


                            Me.Telefono = Trim(.GetString(12))
                            Me.Telefono2 = Trim(.GetString(13))
                            Me.TelefonoMobile = Trim(.GetString(14))
                            Me.TelefonoFax = Trim(.GetString(15))
                            Me.TelefonoAbitazione = Trim(.GetString(16))
                            Me.TelefonoAbitazione2 = Trim(.GetString(17))

                            Me.EMail = Trim(.GetString(18))
                            Me.NotePostazione = Trim(.GetString(19))


                        End If

                        ' Reader and connection are closed before any message box and before any
                        ' repainting.
                        .Close()

                    End With

                End If

                Connessione.Close()

            End If

            ' Both failures end the method before repainting, so the grid row keeps its old cell
            ' values.
            If ErroreApertura Or ErroreQuery Then
                Me.SwErroreLetturaRiga = True
                MsgBox(Descrizione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            End If

            ' From here the row is repainted with the same rules as AggiungiRigaTabellaPostazioni,
            ' but at NumeroRiga and without resizing columns.
            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).SwMostraColonna Then

                Descrizione = ""
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ORGANIZZAZIONE).NomeColonna)).Index, NumeroRiga)

                If FunzioniTabelle.LeggiDescrizioneOrganizzazione(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione) Then

                    ImageAndTextCell.Style.ForeColor = Color.Black
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE)

                Else

                    ImageAndTextCell.Style.ForeColor = Color.Red
                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ORGANIZZAZIONE_VIETATA)

                End If

                ImageAndTextCell.Testo = Descrizione
                ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).SwMostraColonna Then

                Descrizione = ""
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_AREA).NomeColonna)).Index, NumeroRiga)

                ' The same three-way choice as in AggiungiRigaTabellaPostazioni: lookup outside
                ' GUID_SISTEMA, then Carico or Scarico depending on SIDPostazione.
                If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                    If FunzioniTabelle.LeggiDescrizioneArea(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea) Then

                        ImageAndTextCell.Style.ForeColor = Color.Black
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_AREA)

                    Else

                        ImageAndTextCell.Style.ForeColor = Color.Red
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_AREA_VIETATA)

                    End If

                    ImageAndTextCell.Testo = Descrizione
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                    ImageAndTextCell.Testo = My.Resources.Carico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Green

                Else

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                    ImageAndTextCell.Testo = My.Resources.Scarico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Red

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).SwMostraColonna Then

                Descrizione = ""
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_SITO).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                    If FunzioniTabelle.LeggiDescrizioneSito(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito) Then

                        ImageAndTextCell.Style.ForeColor = Color.Black
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SITO)

                    Else

                        ImageAndTextCell.Style.ForeColor = Color.Red
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SITO_VIETATO)

                    End If

                    ImageAndTextCell.Testo = Descrizione
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                    ImageAndTextCell.Testo = My.Resources.Carico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Green

                Else

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                    ImageAndTextCell.Testo = My.Resources.Scarico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Red

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).SwMostraColonna Then

                Descrizione = ""
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_BUILDING).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                    If FunzioniTabelle.LeggiDescrizioneBuilding(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding) Then

                        ImageAndTextCell.Style.ForeColor = Color.Black
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_BUILDING)

                    Else

                        ImageAndTextCell.Style.ForeColor = Color.Red
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_BUILDING_VIETATO)

                    End If

                    ImageAndTextCell.Testo = Descrizione
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                    ImageAndTextCell.Testo = My.Resources.Carico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Green

                Else

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                    ImageAndTextCell.Testo = My.Resources.Scarico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Red

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).SwMostraColonna Then

                Descrizione = ""
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_PIANO).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                    If FunzioniTabelle.LeggiDescrizionePiano(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano) Then

                        ImageAndTextCell.Style.ForeColor = Color.Black
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PIANO)

                    Else

                        ImageAndTextCell.Style.ForeColor = Color.Red
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_PIANO_VIETATO)

                    End If

                    ImageAndTextCell.Testo = Descrizione
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                    ImageAndTextCell.Testo = My.Resources.Carico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Green

                Else

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                    ImageAndTextCell.Testo = My.Resources.Scarico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Red

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).SwMostraColonna Then

                Descrizione = ""
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_ROOM).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                    If FunzioniTabelle.LeggiDescrizioneRoom(NomeServer, NomeDatabase, ConnectionTimeOut_internal, Descrizione, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom) Then

                        ImageAndTextCell.Style.ForeColor = Color.Black
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ROOM)

                    Else

                        ImageAndTextCell.Style.ForeColor = Color.Red
                        ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_ROOM_VIETATA)

                    End If

                    ImageAndTextCell.Testo = Descrizione
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                    ImageAndTextCell.Testo = My.Resources.Carico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Green

                Else

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                    ImageAndTextCell.Testo = My.Resources.Scarico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Red

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).SwMostraColonna Then

                Descrizione = ""
                ' Descrizione is reset here, but this column takes its text from
                ' DescrizionePostazione, just read from the database.
                ImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DESCRIZIONE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)

                If SIDArea.ToString = ModuloInizio.GUID_SISTEMA.ToString = False Then

                    Select Case TipoPostazione

                        Case Forms.TipoPostazioneLegacy.POSTAZIONE
                            ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE)

                        Case Forms.TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                            ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_CONTENITORE)

                    End Select

                    ImageAndTextCell.Testo = Me.DescrizionePostazione
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
                    ImageAndTextCell.Style.ForeColor = Color.Black

                ElseIf SIDPostazione.ToString = ModuloInizio.GUID_POSTAZIONE_CARICO.ToString Then

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_CARICO)
                    ImageAndTextCell.Testo = My.Resources.Carico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Green

                Else

                    ImageAndTextCell.Immagine = Icone.ImageListDinamica.Images(Icone.IMMAGINE_SCARICO)
                    ImageAndTextCell.Testo = My.Resources.Scarico
                    ImageAndTextCell.Style.Font = New System.Drawing.Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or Drawing.FontStyle.Bold)
                    ImageAndTextCell.Style.ForeColor = Color.Red

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.LOGIN_OPERATORE_MODIFICA).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.LoginOperatoreModifica

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).SwMostraColonna Then

                If Me.DataModifica <> ModuloInizio.DATA_DUMMY Then

                    NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.DATA_MODIFICA).NomeColonna)).Index, NumeroRiga)
                    NuovaCella.Value = Me.DataModifica

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.Telefono

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.EMAIL).NomeColonna).Index, NumeroRiga)
                NuovaCella.Value = Me.EMail

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.UTENTE_DOMINIO).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.UtenteDominioAssociato

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.NOTE_POSTAZIONE).NomeColonna)).Index, NumeroRiga)
                ' The tooltip is recomputed from the freshly read notes, so it is cleared when the
                ' new text needs no normalising.
                NuovaCella.Value = ModuloFunzioniStringa.NormalizzaCampoFreeText(Me.NotePostazione)

                If NuovaCella.Value <> Me.NotePostazione Then

                    NuovaCella.ToolTipText = Me.NotePostazione

                Else

                    NuovaCella.ToolTipText = ""

                End If

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_2).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_2).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.Telefono2

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.TelefonoAbitazione

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_ABITAZIONE_2).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.TelefonoAbitazione2

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_MOBILE).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.TelefonoMobile

            End If

            If TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).SwMostraColonna Then

                NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(UCase(TabellaPostazioniInterno.ColonnaPerIndice(IndiceColonnaTabellaPostazioni.TELEFONO_FAX).NomeColonna)).Index, NumeroRiga)
                NuovaCella.Value = Me.TelefonoFax

            End If


        End If

        ' Runs on every call, including calls with a negative row number, so pending paint and
        ' input events are processed before the caller continues.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Opens the edit dialog when the double-click falls on a data row. Header double-clicks carry
    ''' a negative row index and do nothing here. The dialog receives FinestraMDIMain_global.Asset1
    ''' as its structure control, not PuntatoreAsset, together with the grid and this form.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDoubleClick(sender, e)

        Dim FormModificaPostazione As New FormModificaPostazione301
        Dim ListaPuntatoriOggettoPostazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione

        If e.RowIndex >= 0 Then

            ' Uses SelectedRows(0) rather than e.RowIndex. With several rows selected, the first
            ' entry of SelectedRows is the one opened.
            ListaPuntatoriOggettoPostazione = Me.GrigliaDatiVB.SelectedRows(0).Tag

            FormModificaPostazione.ShowDialogConDati(Me.NomeServer, _
                                                         Me.NomeDatabase, _
                                                         Me.ConnectionTimeOut_internal, _
                                                         ListaPuntatoriOggettoPostazione.SIDOrganizzazione, _
                                                         ListaPuntatoriOggettoPostazione.SIDPostazione, _
                                                         GrigliaDatiVB, _
                                                             FinestraMDIMain_global.Asset1, _
                                                             Me)

        End If

    End Sub

    ''' <summary>
    ''' Handles presses on the grid surface. GetChildAtPoint looks only for child controls of the
    ''' grid, such as scroll bars or an editing control. When it finds none, the row-specific items
    ''' are disabled and the refresh, column and layout items stay enabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim LocazionePuntatoreMouse As System.Drawing.Point
        Dim ControlloSuPuntatoreMouse As Windows.Forms.Control

        LocazionePuntatoreMouse.X = e.X
        LocazionePuntatoreMouse.Y = e.Y

        ControlloSuPuntatoreMouse = Me.GrigliaDatiVB.GetChildAtPoint(LocazionePuntatoreMouse)

        If ControlloSuPuntatoreMouse Is Nothing Then

            ' Disabling the row actions here keeps the menu from acting on SelectedRows(0) when no
            ' row was targeted by the press.
            Me.MenuStripPostazioniProprietà.Enabled = False
            Me.MenuStripPostazioniTrova.Enabled = False
            Me.MenuStripPostazioniEsporta.Enabled = False
            Me.MenuStripPostazioniEsportaPostazione.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            Me.MenuStripPostazioniEsportaQuery.Enabled = False
            Me.MenuStripPostazioniEsportaQuerySalva.Enabled = False
            Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            Me.MenuStripPostazioniTrasferisci.Enabled = False
            Me.MenuStripPostazioniAggiorna.Enabled = True
            Me.MenuStripPostazioniColonne.Enabled = True
            Me.MenuStripPostazioniLayout.Enabled = True
            Me.MenuStripPostazioniLayoutSalva.Enabled = True
            Me.MenuStripPostazioniLayoutApplica.Enabled = True
            Me.MenuStripPostazioniLayoutElimina.Enabled = True
            Me.MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Sets the selection for right-clicks and enables menu items by selection size. A right-click
    ''' on an unselected row clears the other rows unless exactly Ctrl is held, then selects that
    ''' row. A right-click on a row that is already selected keeps the whole selection.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBCellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)

        MyBase.EseguiGrigliaDatiVBCellMouseDown(sender, e)

        Dim CountRighe As Integer

        If e.RowIndex >= 0 Then

            If e.Button = Windows.Forms.MouseButtons.Right Then

                If Not GrigliaDatiVB.Rows(e.RowIndex).Selected Then

                    ' ModifierKeys is compared with Keys.Control exactly, so Ctrl+Shift counts as
                    ' no Ctrl and clears the other rows.
                    If Not Windows.Forms.Control.ModifierKeys = Windows.Forms.Keys.Control Then

                        For CountRighe = 0 To GrigliaDatiVB.Rows.Count - 1

                            GrigliaDatiVB.Rows(CountRighe).Selected = False

                        Next

                    End If

                End If

                GrigliaDatiVB.Rows(e.RowIndex).Selected = True

            End If

            ' One selected row enables every item. Several rows enable only Trasferisci plus the
            ' refresh, column and layout items, because the other row actions read only
            ' SelectedRows(0). A press outside data rows disables Trasferisci as well.
            If GrigliaDatiVB.SelectedRows.Count = 1 Then

                Me.MenuStripPostazioniProprietà.Enabled = True
                Me.MenuStripPostazioniTrova.Enabled = True
                Me.MenuStripPostazioniEsporta.Enabled = True
                Me.MenuStripPostazioniEsportaPostazione.Enabled = True
                Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = True
                Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = True
                Me.MenuStripPostazioniEsportaQuery.Enabled = True
                Me.MenuStripPostazioniEsportaQuerySalva.Enabled = True
                Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = True
                Me.MenuStripPostazioniTrasferisci.Enabled = True
                Me.MenuStripPostazioniAggiorna.Enabled = True
                Me.MenuStripPostazioniColonne.Enabled = True
                Me.MenuStripPostazioniLayout.Enabled = True
                Me.MenuStripPostazioniLayoutSalva.Enabled = True
                Me.MenuStripPostazioniLayoutApplica.Enabled = True
                Me.MenuStripPostazioniLayoutElimina.Enabled = True
                Me.MenuStripPostazioniElimina.Enabled = True

            Else

                Me.MenuStripPostazioniProprietà.Enabled = False
                Me.MenuStripPostazioniTrova.Enabled = False
                Me.MenuStripPostazioniEsporta.Enabled = False
                Me.MenuStripPostazioniEsportaPostazione.Enabled = False
                Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
                Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
                Me.MenuStripPostazioniEsportaQuery.Enabled = False
                Me.MenuStripPostazioniEsportaQuerySalva.Enabled = False
                Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = False
                Me.MenuStripPostazioniTrasferisci.Enabled = True
                Me.MenuStripPostazioniAggiorna.Enabled = True
                Me.MenuStripPostazioniColonne.Enabled = True
                Me.MenuStripPostazioniLayout.Enabled = True
                Me.MenuStripPostazioniLayoutSalva.Enabled = True
                Me.MenuStripPostazioniLayoutApplica.Enabled = True
                Me.MenuStripPostazioniLayoutElimina.Enabled = True
                Me.MenuStripPostazioniElimina.Enabled = False

            End If

        Else

            Me.MenuStripPostazioniProprietà.Enabled = False
            Me.MenuStripPostazioniTrova.Enabled = False
            Me.MenuStripPostazioniEsporta.Enabled = False
            Me.MenuStripPostazioniEsportaPostazione.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneSalva.Enabled = False
            Me.MenuStripPostazioniEsportaPostazioneInviaA.Enabled = False
            Me.MenuStripPostazioniEsportaQuery.Enabled = False
            Me.MenuStripPostazioniEsportaQuerySalva.Enabled = False
            Me.MenuStripPostazioniEsportaQueryInviaA.Enabled = False
            Me.MenuStripPostazioniTrasferisci.Enabled = False
            Me.MenuStripPostazioniAggiorna.Enabled = True
            Me.MenuStripPostazioniColonne.Enabled = True
            Me.MenuStripPostazioniLayout.Enabled = True
            Me.MenuStripPostazioniLayoutSalva.Enabled = True
            Me.MenuStripPostazioniLayoutApplica.Enabled = True
            Me.MenuStripPostazioniLayoutElimina.Enabled = True
            Me.MenuStripPostazioniElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Fires on each column move. It copies every column's current DisplayIndex into the catalogue
    ''' by name and writes the order with an empty layout name, the same name the column dialog uses
    ''' for visibility.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)

        MyBase.EseguiGrigliaDatiVBColumnDisplayIndexChanged(sender, e)

        Dim IndiceColonna As Integer

        For IndiceColonna = 0 To Me.GrigliaDatiVB.Columns.Count - 1

            Me.TabellaPostazioniInterno.ImpostaOrdineColonnaPerNome(Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Name, Me.GrigliaDatiVB.Columns.Item(IndiceColonna).DisplayIndex)

        Next

        Me.TabellaPostazioniInterno.ScriviChiaveOrdineColonne("")

    End Sub
    'Inserimento menu layout

    Private Sub ContextMenuStripPostazioni_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStripPostazioni.Opening

        ' Before the menu opens, the Trasferisci label becomes the Sposta text, the selected count
        ' and the singular or plural word. Example: 3 selected rows give the Sposta text, " 3 "
        ' and the lowercased Postazioni text. With no rows or no selection, the label keeps its
        ' last text.
        If GrigliaDatiVB.RowCount > 0 AndAlso GrigliaDatiVB.SelectedRows.Count > 0 Then

            Me.MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
            Me.MenuStripPostazioniTrasferisci.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "

            If GrigliaDatiVB.SelectedRows.Count > 1 Then

                Me.MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazioni.ToLower

            Else

                Me.MenuStripPostazioniTrasferisci.Text &= My.Resources.Postazione.ToLower

            End If

        End If

        ' The layout submenus are rebuilt on every opening, so layouts saved or deleted since the
        ' last opening appear.
        CaricaSottomenuLayouts()

    End Sub

    ''' <summary>
    ''' Lists the subkeys of the layouts registry key, one per saved layout, and rebuilds the Apply
    ''' and Delete submenus with one item per name. Each item's text is the layout name that the
    ''' click handlers read back. A missing key or an empty key disables both submenus.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()

        Dim RegistroSwitchSpia As Microsoft.Win32.RegistryKey
        ' OpenSubKey returns Nothing when the key does not exist, which sends control to the
        ' disabling branch below.
        RegistroSwitchSpia = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)

        If RegistroSwitchSpia IsNot Nothing Then

            Dim layouts() As String = RegistroSwitchSpia.GetSubKeyNames()
            RegistroSwitchSpia.Close()

            If layouts.Length > 0 Then

                Me.MenuStripPostazioniLayoutApplica.Enabled = True
                Me.MenuStripPostazioniLayoutElimina.Enabled = True

                'applica 

                Me.MenuStripPostazioniLayoutApplica.DropDownItems.Clear()

                ' The list was cleared just above, so each opening leaves exactly one item, with
                ' one Click handler, per layout name.
                For Each Displayname In layouts

                    Dim TmpMenuItem As ToolStripMenuItem = Me.MenuStripPostazioniLayoutApplica.DropDownItems.Add(Displayname)

                    AddHandler TmpMenuItem.Click, AddressOf MenuLayoutApplica_Click

                Next

                'elimina

                Me.MenuStripPostazioniLayoutElimina.DropDownItems.Clear()

                For Each Displayname In layouts

                    Dim TmpMenuItem As ToolStripMenuItem = Me.MenuStripPostazioniLayoutElimina.DropDownItems.Add(Displayname)
                    AddHandler TmpMenuItem.Click, AddressOf MenuLayoutElimina_Click

                Next

            Else

                Me.MenuStripPostazioniLayoutApplica.Enabled = False
                Me.MenuStripPostazioniLayoutElimina.Enabled = False

            End If

        Else

            Me.MenuStripPostazioniLayoutApplica.Enabled = False
            Me.MenuStripPostazioniLayoutElimina.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Asks for a layout name and, if TabellaPostazioniInterno already knows that name, asks before
    ''' overwriting it. It then saves the current visibility and column order under the name.
    ''' Cancelling either dialog writes nothing.
    ''' </summary>
    Private Sub MenuStripPostazioniLayoutSalva_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniLayoutSalva.Click

        Dim dialog As New FormInserimentoNomeLayout
        Dim layout As String = ""

        If dialog.ShowDialogConDati(layout) = Windows.Forms.DialogResult.OK Then

            Dim sovrascrivi As Windows.Forms.DialogResult

            If TabellaPostazioniInterno.LayoutGiàPresente(layout) Then

                sovrascrivi = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)

            Else

                sovrascrivi = Windows.Forms.DialogResult.Yes

            End If

            If sovrascrivi = Windows.Forms.DialogResult.Yes Then

                TabellaPostazioniInterno.ScriviChiaveMostraColonne(layout)
                TabellaPostazioniInterno.ScriviChiaveOrdineColonne(layout)

                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, My.Resources.Attenzione)

            End If

        End If

    End Sub
    ''' <summary>
    ''' The clicked item's text is the layout name, read late-bound from sender. After confirmation,
    ''' the catalogue takes that layout's visibility and order and the header is rebuilt, then the
    ''' grid reloads.
    ''' </summary>
    Private Sub MenuLayoutApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim NomeLayoutSelezionato As String = sender.text

        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' If a load is already running, the layout is not read and the columns do not change.
            ' CaricaTabellaPostazioniAsincrona then shows its message and does not reload.
            If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
                TabellaPostazioniInterno.LeggiChiaveMostraColonne(NomeLayoutSelezionato)
                TabellaPostazioniInterno.LeggiChiaveOrdineColonne(NomeLayoutSelezionato)
                AggiungiTestataTabellaPostazioni()
            End If
            CaricaTabellaPostazioniAsincrona()

        End If

    End Sub


    ''' <summary>
    ''' Deletes the chosen layout's registry subtree after confirmation and rebuilds the submenus.
    ''' When the layouts key cannot be opened, nothing is deleted and ErroreRimozione stays False,
    ''' so the success message and the rebuild still run.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim NomeLayoutSelezionato As String = sender.text
        Dim ErroreRimozione As Boolean = False

        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            Dim chiave As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaPostazioni\Layouts", True)

            If chiave IsNot Nothing Then

                Try

                    chiave.DeleteSubKeyTree(NomeLayoutSelezionato)

                Catch ex As Exception

                    ErroreRimozione = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                chiave.Close()

            End If

            If Not ErroreRimozione Then

                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                CaricaSottomenuLayouts()

            End If

        End If

    End Sub



    ''' <summary>
    ''' Opens the edit dialog for the first selected row, with FinestraMDIMain_global.Asset1 as the
    ''' structure control. The cell mouse handler enables this item only for a single selection.
    ''' </summary>
    Private Sub MenuStripPostazioniProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniProprietà.Click

        Dim FormModificaPostazione As New FormModificaPostazione301
        Dim ListaPuntatoriOggettoPostazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione

        ListaPuntatoriOggettoPostazione = Me.GrigliaDatiVB.SelectedRows(0).Tag

        FormModificaPostazione.ShowDialogConDati(Me.NomeServer, _
                                                 Me.NomeDatabase, _
                                                 Me.ConnectionTimeOut_internal, _
                                                 ListaPuntatoriOggettoPostazione.SIDOrganizzazione, _
                                                 ListaPuntatoriOggettoPostazione.SIDPostazione, _
                                                 GrigliaDatiVB, _
                                                     FinestraMDIMain_global.Asset1, _
                                                     Me)

    End Sub

    ''' <summary>
    ''' Shows the selected postazione in the structure tree. It refreshes the row to get all of its
    ''' SIDs, opens the structure panel if it is hidden, and asks PuntatoreAsset to reveal the node
    ''' when a root node of the tree belongs to this form's server and database.
    ''' </summary>
    Private Sub MenuStripPostazioniTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrova.Click

        Dim Nodo As Windows.Forms.TreeNode
        Dim ErroreCaricamentoPrimoLivelloAlberoStruttura As Boolean = False

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)
        If Me.SwErroreLetturaRiga Then Exit Sub

        Try

            ' Nodes(0) raises when the tree has no root node. That case becomes Nothing and leads
            ' to the no-connection message.
            Nodo = Me.PuntatoreAsset.Albero.Nodes(0)

        Catch ex As Exception

            Nodo = Nothing

        End Try

        If Not FinestraMDIMain_global.ToolStripButtonStruttura.Checked Then

            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()

        End If

        Me.PuntatoreAsset.Focus()

        If Nodo Is Nothing Then

            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)

        Else

            ' ErroreCaricamentoPrimoLivelloAlberoStruttura becomes True when a root node's Tag
            ' matches NomeServer and NomeDatabase, compared in upper case. True is the case that
            ' goes on to MostraPostazione.
            For Each SingoloNodo As System.Windows.Forms.TreeNode In Me.PuntatoreAsset.Albero.Nodes

                If UCase(SingoloNodo.Tag.NomeServer) = UCase(Me.NomeServer) And UCase(SingoloNodo.Tag.NomeDatabase) = UCase(Me.NomeDatabase) Then

                    ErroreCaricamentoPrimoLivelloAlberoStruttura = True

                End If

            Next

            If ErroreCaricamentoPrimoLivelloAlberoStruttura Then

                Me.MdiParent.Cursor = System.Windows.Forms.Cursors.WaitCursor

                Me.PuntatoreAsset.MostraPostazione(Me.NomeServer, _
                                                   Me.NomeDatabase, _
                                                   Me.SIDOrganizzazione, _
                                                   Me.SIDArea, _
                                                   Me.SIDSito, _
                                                   Me.SIDBuilding, _
                                                   Me.SIDPiano, _
                                                   Me.SIDRoom, _
                                                   Me.SIDPostazione)

                Me.MdiParent.Cursor = System.Windows.Forms.Cursors.Default

            Else

                MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & Me.NomeServer & "] " & My.Resources.e_al_database & " [" & Me.NomeDatabase & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Refreshes the selected row and exports that postazione to XML by its organisation and
    ''' postazione SIDs. SwErroreLetturaRiga is not checked here, so after a failed refresh the
    ''' export uses the SIDs taken from the row's Tag.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaPostazione_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneSalva.Click

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Me.ModuliComuni.SalvaOggettoPostazioneXML(Me.NomeServer, Me.NomeDatabase, Me.SIDOrganizzazione, Me.SIDPostazione)

    End Sub

    ''' <summary>
    ''' Exports the selected postazione to an XML file and opens a new mail item with that file
    ''' attached, using COM automation of the mail client. It is refused under administrator rights,
    ''' and any COM failure shows the system message.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaPostazioneA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaPostazioneInviaA.Click

        Dim AppOutLook As Object
        Dim NuovaMail As Object
        Dim versione As Short
        Dim Fileallegato = ""

        If Me.ModuliComuni.IsAdministrator Then

            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub

        End If

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        ' The returned file name becomes the attachment, and the subject uses
        ' DescrizionePostazione, so the refresh above must run first.
        Fileallegato = Me.ModuliComuni.SalvaOggettoPostazioneXMLPerAllegatoMail(Me.NomeServer, Me.NomeDatabase, Me.SIDOrganizzazione, Me.SIDPostazione, Me.DescrizionePostazione)

        Try

            AppOutLook = CreateObject("Outlook.application")
            versione = Val(AppOutLook.GetNameSpace("MAPI").Application.Version)
            NuovaMail = AppOutLook.createitem(0)
            NuovaMail.Subject = My.Resources.Invio_postazione & ": " & Me.DescrizionePostazione
            NuovaMail.Attachments.Add(Fileallegato, 1)
            NuovaMail.Display()

        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the selected row and saves the current list query, with its count query and both
    ''' fallback pairs, through a save dialog. The window title is passed as both names.
    ''' </summary>
    Private Sub MenuStripPostazioniSalvaQuery_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaQuerySalva.Click

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Me.ModuliComuni.SalvaQueryXMLConDialog300(Me.NomeServer, _
                                                  Me.NomeDatabase, _
                                                  Me.VersioneDataBase_internal, _
                                                  LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI, _
                                                  Me.StringaQuerySQL, _
                                                  Me.StringaCountSQL, _
                                                  Me.StringaQuerySQLFallBackPrimoLivello, _
                                                  Me.StringaCountSQLFallBackPrimoLivello, _
                                                  Me.StringaQuerySQLFallBackSecondoLivello, _
                                                  Me.StringaCountSQLFallBackSecondoLivello, _
                                                  "", False, False, ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, _
                                                  Me.TitoloFinestra, _
                                                  Me.TitoloFinestra)

    End Sub
    ''' <summary>
    ''' Saves the list query to a file and opens a mail item with that file attached, titled with
    ''' the window title. Like the postazione mail, it is refused under administrator rights.
    ''' </summary>
    Private Sub MenuStripPostazioneInviaQueryA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuStripPostazioniEsportaQueryInviaA.Click

        Dim AppOutLook As Object
        Dim NuovaMail As Object
        Dim versione As Short
        Dim Fileallegato = ""

        If Me.ModuliComuni.IsAdministrator Then

            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub

        End If

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Fileallegato = Me.ModuliComuni.SalvaQueryXMLPerAllegatoMail300(Me.NomeServer, Me.NomeDatabase, _
                                                         Me.VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_POSTAZIONI, Me.StringaQuerySQL, Me.StringaCountSQL, "", False, False, _
                                                         ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, _
                                                         Me.TitoloFinestra, Me.TitoloFinestra)

        Try

            AppOutLook = CreateObject("Outlook.application")
            versione = Val(AppOutLook.GetNameSpace("MAPI").Application.Version)
            NuovaMail = AppOutLook.createitem(0)
            NuovaMail.Subject = My.Resources.Invio_query & ": " & Me.TitoloFinestra
            NuovaMail.Attachments.Add(Fileallegato, 1)
            NuovaMail.Display()

        Catch ex As Exception

            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

    End Sub


    ''' <summary>
    ''' Moves the selected postazioni. A single row goes through the structure tree's own transfer,
    ''' followed by a refresh of that row. Several rows must share one organisation; a browse dialog
    ''' then picks the destination and a log dialog performs the transfer before the grid reloads.
    ''' </summary>
    Private Sub MenuStripPostazioniTrasferisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniTrasferisci.Click

        Dim indiceCicloSingolaRiga As Integer
        Dim indiceCicloPostazione As Integer
        Dim PuntatoreOggettoPostazione As LanleRix.StoredProcedures.PuntatoreOggettoPostazione
        Dim SIDOrganizzazioneSorgente As Guid
        Dim numPostazioni As Integer
        Dim ErrorePostazioniMultipleOrganizzazioniDiverse As Boolean = False
        Dim FormTrasferimentiPostazioniMultipleSfogliaStruttura As New FormTrasferimentiPostazioniMultipleSfogliaStruttura
        Dim FormTrasferimentiPostazioniMultipleLog250 As New FormTrasferimentiPostazioniMultipleLog250
        Dim SIDOrganizzazioneDest As Guid
        Dim SIDAreaDest As Guid
        Dim SIDSitoDest As Guid
        Dim SIDBuildingDest As Guid
        Dim SIDPianoDest As Guid
        Dim ListaPostazioni As New SortedList

        numPostazioni = Me.GrigliaDatiVB.SelectedRows.Count

        ListaPostazioni.Clear()

        For indiceCicloSingolaRiga = 0 To numPostazioni - 1

            ' Keys are the selection indexes written as strings. SortedList orders them as text,
            ' so with 12 rows the order is "0", "1", "10", "11", "2" and so on. The code here
            ' reads items back by key.
            ListaPostazioni.Add(indiceCicloSingolaRiga.ToString, Me.GrigliaDatiVB.SelectedRows(indiceCicloSingolaRiga).Tag)


        Next

        If numPostazioni = 1 Then

            ' The single-row path reads the full SIDs first and stops when that read failed.
            Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)
            If Me.SwErroreLetturaRiga Then Exit Sub

            Application.DoEvents()

            If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then

                FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()

            End If

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Me.PuntatoreAsset.LanciaTrasferimentoPostazione(Me.NomeServer, Me.NomeDatabase, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione)

            Me.PuntatoreAsset.Focus()

            FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

            ' Re-read after LanciaTrasferimentoPostazione returns, so the row's cells match the
            ' database afterwards.
            Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)

        Else

            ' controllo qui che non ci siano postazioni di diverse organizzazioni

            PuntatoreOggettoPostazione = ListaPostazioni.Item("0")
            ' The first entry's organisation is the reference, and the loop compares every entry
            ' with it, the first one included.
            SIDOrganizzazioneSorgente = PuntatoreOggettoPostazione.SIDOrganizzazione

            For indiceCicloPostazione = 0 To ListaPostazioni.Count - 1

                PuntatoreOggettoPostazione = ListaPostazioni.Item(indiceCicloPostazione.ToString)

                If SIDOrganizzazioneSorgente <> PuntatoreOggettoPostazione.SIDOrganizzazione Then

                    ErrorePostazioniMultipleOrganizzazioniDiverse = True

                End If

            Next

            If ErrorePostazioniMultipleOrganizzazioniDiverse Then

                MsgBox(My.Resources.Non_è_possibile_eseguire_trasferimenti_multipli_per_postazioni_di_più_organizzazioni_contemporaneamente_Selezionare_postazioni_di_un_unica_organizzazione_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)

            Else

                'mostra schermata tipo esplora risorse per individuare il nodo di destinazione

                FormTrasferimentiPostazioniMultipleSfogliaStruttura.ShowDialogConDati(Me.NomeServer, Me.NomeDatabase, Me.ConnectionTimeOut_internal, SIDOrganizzazioneSorgente, SIDOrganizzazioneDest, SIDAreaDest, _
                                                                                      SIDSitoDest, SIDBuildingDest, SIDPianoDest)

                ' SIDPianoDest is passed to the browse dialog together with the other destination
                ' SIDs. The transfer is offered only when it differs from GUID_NULLO after the
                ' dialog closes.
                If SIDPianoDest <> ModuloInizio.GUID_NULLO Then

                    If MsgBox(My.Resources.Confermi_il_trasferimento_delle_postazioni, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                        ' The log dialog receives the whole key-indexed list, the source and
                        ' destination SIDs, the database version and the shared progress bar.
                        FormTrasferimentiPostazioniMultipleLog250.ShowDialogConDati(Me.NomeServer, Me.NomeDatabase, Me.ConnectionTimeOut_internal, Me.VersioneDataBase_internal, ListaPostazioni, _
                                                                              SIDOrganizzazioneSorgente, SIDOrganizzazioneDest, SIDAreaDest, SIDSitoDest, SIDBuildingDest, SIDPianoDest, Me.ProgressBarCaricamentoDati)

                        ' After a multi-row transfer the grid is reloaded as a whole, not row by
                        ' row.
                        Me.CaricaTabellaPostazioniAsincrona()

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Starts a full reload. While a load is running, it shows the busy message instead.
    ''' </summary>
    Private Sub MenuStripPostazioniAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniAggiorna.Click

        Me.CaricaTabellaPostazioniAsincrona()

    End Sub

    ''' <summary>
    ''' Deletes only the first selected row, through the structure tree, after refreshing its SIDs.
    ''' The grid row is removed only when LanciaEliminaPostazione reports success.
    ''' </summary>
    Private Sub MenuStripPostazioniElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniElimina.Click

        Dim Eliminato As Boolean

        Me.LeggiRigaTabellaPostazioni(Me.GrigliaDatiVB.SelectedRows(0).Index)
        If Me.SwErroreLetturaRiga Then Exit Sub

        Application.DoEvents()

        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then

            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()

        End If

        FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Eliminato = Me.PuntatoreAsset.LanciaEliminaPostazione(Me.NomeServer, Me.NomeDatabase, Me.SIDOrganizzazione, Me.SIDArea, Me.SIDSito, Me.SIDBuilding, Me.SIDPiano, Me.SIDRoom, Me.SIDPostazione)

        Me.PuntatoreAsset.Focus()

        FinestraMDIMain_global.Cursor = System.Windows.Forms.Cursors.Default

        If Eliminato Then

            ' SelectedRows(0) is read again after the tree call, so it must still point to the
            ' same row at that moment.
            Me.GrigliaDatiVB.Rows.Remove(Me.GrigliaDatiVB.SelectedRows(0))

        End If

    End Sub

    ''' <summary>
    ''' Lets the user change column visibility in a dialog that works on the grid itself. When the
    ''' dialog returns True, each grid column's Visible is copied into the catalogue by name, saved
    ''' with an empty layout name and applied through a full reload.
    ''' </summary>
    Private Sub MenuStripPostazioniColonneGestisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripPostazioniColonneGestisci.Click

        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        Dim NuoviParametriVisualizzazione As Boolean
        Dim IndiceColonna As Integer

        NuoviParametriVisualizzazione = FormElencoGestioneColonne.ShowDialogConDati(Me.ConfigurazioneLanleRix, Me.TipoQuerySQL_internal, Me.GrigliaDatiVB)

        If NuoviParametriVisualizzazione Then

            For IndiceColonna = 0 To Me.GrigliaDatiVB.Columns.Count - 1

                Me.TabellaPostazioniInterno.ColonnaPerNome(Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Name).SwMostraColonna = Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Visible

            Next

            Me.TabellaPostazioniInterno.ScriviChiaveMostraColonne("")

            Me.CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    ''' <summary>
    ''' Same steps as MenuStripPostazioniColonneGestisci_Click, from the dialog through to the
    ''' reload.
    ''' </summary>
    Private Sub MenuStripPostazioniColonneNascondi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim FormElencoGestioneColonne As New FormElencoGestioneColonne
        Dim NuoviParametriVisualizzazione As Boolean
        Dim IndiceColonna As Integer

        NuoviParametriVisualizzazione = FormElencoGestioneColonne.ShowDialogConDati(Me.ConfigurazioneLanleRix, Me.TipoQuerySQL_internal, Me.GrigliaDatiVB)

        If NuoviParametriVisualizzazione Then

            For IndiceColonna = 0 To Me.GrigliaDatiVB.Columns.Count - 1

                Me.TabellaPostazioniInterno.ColonnaPerNome(Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Name).SwMostraColonna = Me.GrigliaDatiVB.Columns.Item(IndiceColonna).Visible

            Next

            Me.TabellaPostazioniInterno.ScriviChiaveMostraColonne("")

            Me.CaricaTabellaPostazioniAsincrona()

        End If

    End Sub

    Private Sub FormElencoPostazioniEreditato301_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Sets the window text and every context-menu label from resources. The Trasferisci label is
    ''' later extended with the selection count each time the menu opens.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Elenco_postazioni

        Me.MenuStripPostazioniProprietà.Text = My.Resources.Proprietà
        Me.MenuStripPostazioniTrova.Text = My.Resources.Trova
        Me.MenuStripPostazioniEsporta.Text = My.Resources.Esporta
        Me.MenuStripPostazioniEsportaPostazione.Text = My.Resources.Postazione
        Me.MenuStripPostazioniEsportaPostazioneSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripPostazioniEsportaPostazioneInviaA.Text = My.Resources.Invia_a & " ..."
        Me.MenuStripPostazioniEsportaQuery.Text = My.Resources.Query
        Me.MenuStripPostazioniEsportaQuerySalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripPostazioniEsportaQueryInviaA.Text = My.Resources.Invia_a & " ..."

        Me.MenuStripPostazioniTrasferisci.Text = My.Resources.Sposta
        Me.MenuStripPostazioniAggiorna.Text = My.Resources.Aggiorna

        Me.MenuStripPostazioniColonne.Text = My.Resources.Colonne
        Me.MenuStripPostazioniColonneGestisci.Text = My.Resources.Gestisci

        Me.MenuStripPostazioniLayout.Text = My.Resources.Layout
        Me.MenuStripPostazioniLayoutSalva.Text = My.Resources.Salva_come & " ..."
        Me.MenuStripPostazioniLayoutApplica.Text = My.Resources.Applica_layout
        Me.MenuStripPostazioniLayoutElimina.Text = My.Resources.Elimina_layout

        Me.MenuStripPostazioniElimina.Text = My.Resources.Elimina

    End Sub

#End Region


End Class

Imports System.Data.SqlClient
Imports LanleRix.ModuloInizio
Imports LanleRix.Registro
Imports LanleRix.StoredProcedures
''' <summary>
''' MDI child built on FormMDIChildGenerico. It overrides the base hooks EseguiLoad, EseguiClosing
''' and EseguiGrigliaDatiVBMouseDown. It uses the grid GrigliaDatiVB and the connection fields
''' NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal and
''' VersioneDataBase_internal, which it fills but does not declare.
''' </summary>
Public Class FormSoftwareElencoSistemiOperativiEreditato250
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Base title given by the caller; when a load finishes, the window text becomes this title
    ''' followed by the number of rows read.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    ''' <summary>
    ''' Count query, run once in ShowNoDialogConDati; its single integer result sizes the progress
    ''' bar for the later load.
    ''' </summary>
    Private StringaCountSQL_internal As String
    ''' <summary>
    ''' Query read by both loading routines. It must return, in this order, an integer quantity and
    ''' four string columns for name, version, service pack and language.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""

    ''' <summary>
    ''' Organization passed by the caller. It is stored in every row's OggettoSistemaOperativo and
    ''' later becomes the first filter of the hardware query.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' CampoQuantità and the four string fields below buffer the current reader record. The loading
    ''' loop writes them and AggiungiRigaTabellaSistemiOperativi reads them, so they must be set
    ''' before each call to it.
    ''' </summary>
    Private CampoQuantità As Long
    Private NomeSistemaOperativo As String = ""
    Private VersioneSistemaOperativo As String = ""
    Private ServicePackSistemaOperativo As String = ""
    Private LinguaSistemaOperativo As String = ""
    ''' <summary>
    ''' The column objects are created once with the form and added again after each Columns.Clear()
    ''' in AggiungiTestataTabellaSistemiOperativi, so every reload reuses the same instances.
    ''' </summary>
    Private ColonnaQuantità As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaVersioneSistemaOperativo As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaServicePackSistemaOperativo As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Private ColonnaLinguaSistemaOperativo As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Progress bar owned elsewhere and received from the caller. It is also handed to the hardware
    ''' lists opened from the menu, so this form restores its Maximum before use and hides it when
    ''' the load ends or the form closes.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Maximum taken from the count query. It is kept apart from the bar because the shared bar's
    ''' own Maximum can be changed by other windows between rows.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0
    ''' <summary>
    ''' When False, the hardware query gets an extra condition that excludes the workstation
    ''' GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean
    ''' <summary>
    ''' Extra SQL appended straight after the built where conditions with no separator, so it must
    ''' be empty or start with its own connective, such as " and ...".
    ''' </summary>
    Private StringaWhereSQLMostraElementiCorrente As String
    ''' <summary>
    ''' Set once the form starts closing. The loops below test it after each DoEvents so they stop
    ''' reading and leave the form alone; nothing in this class sets it back to False.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' In the menu handler, chooses between the standard hardware query and the one joined with the
    ''' enterprise service groups.
    ''' </summary>
    Private TipoQueryCorrente As TipoQueryHardwareSoftwareServizi

    ''' <summary>
    ''' Configures the form for a new list and shows it without loading any rows. Returns False
    ''' without touching any field when a load is already running. It also returns False after
    ''' showing the error when the connection cannot be opened or the count query fails at
    ''' EndExecuteReader; in those cases the parameters have already been stored.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal TipoQuery As TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String,
        ByVal ConnTimeOut As Short, ByVal Organizzazione As Guid, ByVal StringaCount As String, ByVal StringaQuery As String,
         ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByVal ScaricoSiNo As Boolean,
        ByVal StringaWhereSQLMostraElementi As String) As Boolean

        ' Refuses a new configuration during a load, because the running loop still reads
        ' SIDOrganizzazione and the progress bar that are assigned below.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            TipoQueryCorrente = TipoQuery
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            Dim OggettoSP As SP = New SP(ConnectionTimeOut_internal)

            ' The reduced database version is read once here; the menu handler compares it with
            ' 3.0.0 and 3.0.1 to choose the hardware query and form.
            VersioneDataBase_internal = OggettoSP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            SIDOrganizzazione = Organizzazione
            StringaCountSQL_internal = StringaCount
            StringaQuerySQL_internal = StringaQuery
            StringaWhereSQLMostraElementiCorrente = StringaWhereSQLMostraElementi
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo
            SwIncludiScarico = ScaricoSiNo

            ' CerrnCount skips the remaining count steps, while CerrSQL decides the return value.
            ' A failure in BeginExecuteReader sets only CerrnCount: its message box appears, the
            ' form is still shown, True is returned, and ProgressBarMaximumSalvato keeps its
            ' previous value.
            Dim CerrnCount As Boolean = False
            Dim CerrSQL As Boolean = False
            Dim MessErrnCount As String = ""
            Dim DrnCount As SqlDataReader
            Dim CommnicaCount As SqlCommand
            Dim RecordCount As Long
            ' The asynchronous variant of the connection string is used because the count runs
            ' through BeginExecuteReader.
            Dim Cn As SqlConnection = New SqlConnection(OggettoSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                Cn.Open()
            Catch ExceptionError As Exception
                CerrnCount = True
                CerrSQL = True
                MessErrnCount = ExceptionError.Message
            End Try

            If CerrnCount = False Then
                CommnicaCount = New SqlCommand(StringaCountSQL_internal, Cn)
                Dim AsyncResult1 As IAsyncResult
                Try
                    AsyncResult1 = CommnicaCount.BeginExecuteReader()
                Catch ExceptionError As Exception
                    CerrnCount = True
                    MsgBox(ExceptionError.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End Try

                If CerrnCount = False Then
                    ' Polls the pending count while pumping window messages, so the MDI window
                    ' stays responsive. This wait does not check SwRichiestaChiusuraForm; it ends
                    ' only when the command completes or fails.
                    While AsyncResult1.IsCompleted = False
                        Application.DoEvents()
                    End While

                    ' terminazione execute (non si usa la lettura Asincrona)
                    Try
                        ' EndExecuteReader raises any error from the server, such as a malformed
                        ' count query. The error is kept here and shown after the connection is
                        ' closed.
                        DrnCount = CommnicaCount.EndExecuteReader(AsyncResult1)
                    Catch ExceptionError As Exception
                        CerrSQL = True
                        MessErrnCount = ExceptionError.Message
                    End Try

                    If CerrSQL = False Then
                        With DrnCount
                            ' The count query must return an integer in its first column. Example:
                            ' a count of 250 sets both Maximum and ProgressBarMaximumSalvato to
                            ' 250, and a result with no row sets both to 0.
                            If .HasRows Then
                                .Read()
                                RecordCount = .GetInt32(0)
                                ProgressBarCaricamento.Maximum = CInt(RecordCount)
                                ProgressBarMaximumSalvato = CInt(RecordCount)
                            Else
                                RecordCount = 0
                                ProgressBarCaricamento.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If

                            .Close()
                        End With
                    End If
                End If
                ' This connection serves only the count; the list query opens its own connection
                ' in CaricaTabellaSistemiOperativiAsincrona.
                Cn.Close()
            End If
            ' Shows the form and returns True unless opening the connection or EndExecuteReader
            ' raised; in that case its message is shown and False is returned. The caller starts the actual load separately
            ' with CaricaTabellaSistemiOperativiAsincrona.
            If CerrSQL = False Then
                Me.Show()
                Return True
            Else
                MsgBox(MessErrnCount,
                       MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If

        Else ' If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            ' il form è impegnato nel caricamento della tabella nella routine asincrona -> ignora la richiesta
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Load hook, run after the base class's own hook. It leaves an empty grid with no columns;
    ''' AggiungiTestataTabellaSistemiOperativi adds the columns at each load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = TipoMDIChild.ELENCO_SOFTWARE_SISTEMI_OPERATIVI

        ' rileva la dimensione iniziale del form per consentire la corretta visione sul monitor a risoluzione inferiore
        CalcolaDimensioniInizialiFinestra()

        ' The operating-system context menu supplies this form's two actions, show items and
        ' reload. Dragging columns into a new order is disabled, while sorting stays available
        ' through each column's SortMode.
        GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripSistemiOperativi
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' Runs while the form closes, possibly in the middle of a load that is pumping messages with
    ''' DoEvents. Raising SwRichiestaChiusuraForm makes that load stop touching the grid. The shared
    ''' bar is reset and hidden here because the load skips that step after a close request.
    ''' </summary>
    Public Overrides Sub EseguiClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)
        SwRichiestaChiusuraForm = True
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub

    ''' <summary>
    ''' Fills the grid from StringaQuerySQL_internal. ShowNoDialogConDati must run first, since this
    ''' method uses the server, database, query, title and progress bar stored there. The query
    ''' starts with BeginExecuteReader and a polling loop, and the records are then read
    ''' synchronously; DoEvents calls in both phases let the user close the form or use the menu
    ''' meanwhile. Errors from opening the connection or from EndExecuteReader are gathered in
    ''' MessErrSQL and shown once at the end.
    ''' </summary>
    Public Sub CaricaTabellaSistemiOperativiAsincrona()
        Dim OggettoSP As SP = New SP(ConnectionTimeOut_internal)

        Dim CerrSQL As Boolean = False
        Dim MessErrSQL As String = ""
        Dim DrSQL As SqlDataReader
        Dim Comm As SqlCommand
        Dim RecordCount As Long
        Dim Cn As SqlConnection
        ' Times the query so the elapsed minutes and seconds can be shown in the window title as
        ' mm:ss.
        Dim CH As New Stopwatch
        Dim Tempo As String = ""

        ' DoEvents lets menu clicks through during a load, so Aggiorna can call this method again.
        ' The flag turns that nested call away with a message instead of clearing the grid under
        ' the running loop.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = True Then
            ' il form è impegnato nel caricamento della tabella nella routine asincrona -> ignora la richiesta
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        SwCaricamentoGrigliaDatiInEsecuzione_internal = True

        ' Rows and columns are rebuilt from scratch each time, so a reload never mixes old and new
        ' records.
        GrigliaDatiVB.Rows.Clear()
        AggiungiTestataTabellaSistemiOperativi()

        ' Each load opens its own connection, using the asynchronous connection string that goes
        ' with BeginExecuteReader.
        Cn = New SqlConnection(OggettoSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
        Try
            Cn.Open()
        Catch ExceptionError As Exception
            CerrSQL = True
            MessErrSQL = ExceptionError.Message
        End Try

        If CerrSQL = False Then
            Comm = New SqlCommand(StringaQuerySQL_internal, Cn)
            ' A CommandTimeout of 0 lets the query run with no time limit; the user can still
            ' abandon the wait by closing the form.
            Comm.CommandTimeout = 0
            Dim AsyncResult1 As IAsyncResult
            Try
                AsyncResult1 = Comm.BeginExecuteReader()
            Catch ExceptionError As Exception
                CerrSQL = True
                ' A failure to start the query is shown here at once and is not stored in
                ' MessErrSQL, so it is not reported a second time at the end.
                MsgBox(ExceptionError.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If CerrSQL = False Then
                Application.DoEvents()
                ' The title switches to the loading text before the wait starts; the loop below
                ' appends the elapsed time to it.
                Me.Text = My.Resources.Elenco_sistemi_operativi & " - " & My.Resources.Caricamento_in_corso

                'il timer parte ora: il tempo per la condizione di attesa è indipendente
                CH.Start()

                'la loop di attesa serve sempre a  gestire la barra del progresso e la chiusura dinamica della finestra
                While (Not (AsyncResult1.IsCompleted) And Not (SwRichiestaChiusuraForm = True))
                    ' The title update and the message pump run only on iterations where the
                    ' elapsed milliseconds are an exact multiple of 500. Example: at 75,000 ms,
                    ' Minutes is 1 and Seconds is 15, and Strings.Right with length 2 turns "001"
                    ' and "0015" into "01:15". TimeSpan.Minutes stays within 0 to 59, so the hours
                    ' are not shown past one hour.
                    If CH.ElapsedMilliseconds Mod 500 = 0 Then
                        Tempo = Strings.Right("00" & CH.Elapsed.Minutes, 2)
                        Tempo = Tempo & ":" & Strings.Right("00" & CH.Elapsed.Seconds, 2)
                        Me.Text = My.Resources.Elenco_sistemi_operativi & " - " & My.Resources.Caricamento_in_corso & " (" & Tempo & ")"
                        Application.DoEvents()
                    End If
                End While

                ' Once a close has been requested the reader is never fetched, and RecordCount
                ' stays at 0.
                If SwRichiestaChiusuraForm = False Then
                    Try
                        ' Errors in the query surface here rather than at BeginExecuteReader; the
                        ' message is kept for the single report at the end.
                        DrSQL = Comm.EndExecuteReader(AsyncResult1)
                    Catch ExceptionError As Exception
                        CerrSQL = True
                        MessErrSQL = ExceptionError.Message
                    End Try

                    If CerrSQL = False Then
                        With DrSQL
                            ' With no records the bar is left untouched and the grid keeps only
                            ' its header, so the final title reports 0 elements.
                            If .HasRows Then
                                RecordCount = 0
                                ' The bar is shown and set to 0 only when there are records to
                                ' read.
                                ProgressBarCaricamentoDati.Visible = True
                                ProgressBarCaricamentoDati.Value = RecordCount

                                Try
                                    ' A read error, including a NULL in any column read with
                                    ' GetInt32 or GetString, ends the loop through the Catch
                                    ' below. Rows already added stay in the grid, and the title
                                    ' counts only those rows.
                                    While (.Read = True)
                                        'lavora sulle variabili locali nell'impostazione del messaggio
                                        'le variabili globali potrebbero essere aggiornate dall'utente
                                        If SwRichiestaChiusuraForm = False Then

                                            ' Messages are pumped on the first record and then on
                                            ' every thirtieth (RecordCount 0, 30, 60, ...), which
                                            ' keeps the window responsive without slowing the fill
                                            ' much.
                                            If RecordCount Mod 30 = 0 Then
                                                Application.DoEvents()
                                            End If

                                            ' The flag is checked again because the DoEvents just
                                            ' above may have started closing the form.
                                            If SwRichiestaChiusuraForm = False Then
                                                ' The bar is shared with other windows, including
                                                ' the hardware lists opened from this form, so its
                                                ' Maximum is restored from this load's count before
                                                ' each use.
                                                ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                ProgressBarCaricamentoDati.Visible = True
                                            End If

                                            ' The query fixes the column order: 0 is the integer
                                            ' quantity, and 1 to 4 are name, version, service pack
                                            ' and language. The four strings are trimmed of
                                            ' surrounding spaces before they reach the grid and
                                            ' the row's OggettoSistemaOperativo.
                                            CampoQuantità = .GetInt32(0)
                                            NomeSistemaOperativo = Trim(.GetString(1))
                                            VersioneSistemaOperativo = Trim(.GetString(2))
                                            ServicePackSistemaOperativo = Trim(.GetString(3))
                                            LinguaSistemaOperativo = Trim(.GetString(4))
                                            AggiungiRigaTabellaSistemiOperativi()
                                            RecordCount = RecordCount + 1

                                            If SwRichiestaChiusuraForm = False Then
                                                ' ProgressBar.Value may not exceed Maximum, so
                                                ' records beyond the count are still added but do
                                                ' not move the bar. Example: a count of 120 with 125
                                                ' records read leaves the bar at 120 for the last
                                                ' five.
                                                If RecordCount <= ProgressBarCaricamentoDati.Maximum Then
                                                    ProgressBarCaricamentoDati.Value = RecordCount
                                                    Tempo = Strings.Right("00" & CH.Elapsed.Minutes, 2)
                                                    Tempo = Tempo & ":" & Strings.Right("00" & CH.Elapsed.Seconds, 2)
                                                    Me.Text = My.Resources.Elenco_sistemi_operativi & " - " & My.Resources.Caricamento_in_corso & " (" & Tempo & ")"
                                                End If
                                            End If
                                        End If
                                    End While
                                Catch ExceptionError As Exception
                                    ' The error is shown at once. The reader and the connection
                                    ' are still closed afterwards, and the title still reports the
                                    ' rows added so far.
                                    MsgBox(ExceptionError.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                End Try
                            End If

                            ' The reader is also closed after a read error, because the Catch sits
                            ' inside the With block.
                            .Close()
                        End With
                    End If
                End If
            End If
            ' Reached on every path after a successful open, including after a close request or a
            ' query error.
            Cn.Close()

            ' After a close request the form is going away, so the final resize and title are
            ' skipped. Example: title "X" and 42 rows give "X (42 " followed by the lowercased
            ' Elementi resource and ")".
            If SwRichiestaChiusuraForm = False Then
                GrigliaDatiVB.AutoResizeColumns()
                Me.Text = TitoloFinestra_internal & " (" & RecordCount & " " & My.Resources.Elementi.ToLower & ")"
                ProgressBarCaricamentoDati.Visible = False
            End If
            CH.Stop()
        End If

        ' Reports at most one stored error, coming either from opening the connection or from
        ' EndExecuteReader.
        If MessErrSQL <> "" Then
            MsgBox(MessErrSQL, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Cleared on every path past the guard, so the next Aggiorna or menu action can load
        ' again.
        SwCaricamentoGrigliaDatiInEsecuzione_internal = False

    End Sub

    ''' <summary>
    ''' Rebuilds the five grid columns in a fixed order. AggiungiRigaTabellaSistemiOperativi finds
    ''' each column's index by the Name set here, so renaming a column here needs the same change
    ''' there.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSistemiOperativi()

        GrigliaDatiVB.Columns.Clear()

        ' The Integer value type lets automatic sorting order quantities as numbers rather than
        ' text. The "#,##0" format adds group separators; for example, 12345 shows as 12,345 or
        ' 12.345 depending on the current culture.
        ColonnaQuantità.ValueType = GetType(Integer)
        ' FontStyle.Regular has the value 0, so combining it with Or keeps the grid font's own
        ' style and the cell font matches the grid's.
        ColonnaQuantità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaQuantità.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantità.HeaderText = My.Resources.Quantità
        ColonnaQuantità.Name = "Quantità"
        ColonnaQuantità.Visible = True
        ColonnaQuantità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaQuantità.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantità)

        ' The text columns have no format; like the quantity, they are right aligned and sort when
        ' the header is clicked.
        ColonnaNomeSistemaOperativo.ValueType = New String("").GetType
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaNomeSistemaOperativo.HeaderText = My.Resources.Sistema_operativo
        ColonnaNomeSistemaOperativo.Name = "NomeSistemaOperativo"
        ColonnaNomeSistemaOperativo.Visible = True
        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)

        ColonnaVersioneSistemaOperativo.ValueType = New String("").GetType
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaVersioneSistemaOperativo.HeaderText = My.Resources.Versione
        ColonnaVersioneSistemaOperativo.Name = "VersioneSistemaOperativo"
        ColonnaVersioneSistemaOperativo.Visible = True
        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)

        ColonnaServicePackSistemaOperativo.ValueType = New String("").GetType
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaServicePackSistemaOperativo.HeaderText = My.Resources.Service_Pack
        ColonnaServicePackSistemaOperativo.Name = "ServicePackSistemaOperativo"
        ColonnaServicePackSistemaOperativo.Visible = True
        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)

        ColonnaLinguaSistemaOperativo.ValueType = New String("").GetType
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaLinguaSistemaOperativo.HeaderText = My.Resources.Lingua
        ColonnaLinguaSistemaOperativo.Name = "LinguaSistemaOperativo"
        ColonnaLinguaSistemaOperativo.Visible = True
        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)

    End Sub

    ''' <summary>
    ''' Appends one grid row from the buffer fields filled by the loading loop. The row's Tag holds
    ''' an OggettoSistemaOperativo with the organization and the four text values, which the
    ''' show-items menu reads back to build its hardware filter. Does nothing once the form is
    ''' closing.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSistemiOperativi()

        If SwRichiestaChiusuraForm = False Then

            Dim NuovoRecordPosition As Integer

            ' Rows.Add() returns the index of the new row, which every cell assignment below uses.
            NuovoRecordPosition = GrigliaDatiVB.Rows.Add()

            Dim OggettoS = New OggettoSistemaOperativo(SIDOrganizzazione, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo)

            GrigliaDatiVB.Rows(NuovoRecordPosition).Tag = OggettoS
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("Quantità").Index, NuovoRecordPosition).Value = CampoQuantità
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("NomeSistemaOperativo").Index, NuovoRecordPosition).Value = NomeSistemaOperativo
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("VersioneSistemaOperativo").Index, NuovoRecordPosition).Value = VersioneSistemaOperativo
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("ServicePackSistemaOperativo").Index, NuovoRecordPosition).Value = ServicePackSistemaOperativo
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns("LinguaSistemaOperativo").Index, NuovoRecordPosition).Value = LinguaSistemaOperativo

            ' Columns are resized only while new rows fall within the visible area, which avoids a
            ' full resize for every record. Example: with row 0 as the first visible row and 20
            ' rows fully shown, rows up to index 20 trigger a resize and later rows skip it; the
            ' final AutoResizeColumns of the load handles the rest.
            If NuovoRecordPosition <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Makes a right click select the row under the pointer before the context menu opens, so the
    ''' show-items action works on that row. A click away from the rows disables that action and
    ''' leaves only reload.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)
        Dim ht As DataGridView.HitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)
        ' seleziona il form sottostante event anche il menu di contesto è aperto
        Me.Select()
        ' HitTest gives a RowIndex of -1 for the column headers and for the empty area below the
        ' rows.
        If ht.RowIndex >= 0 Then
            GrigliaDatiVB.ClearSelection()
            ' Only one row stays selected, so SelectedRows(0) in the menu handler is the row that
            ' was clicked.
            GrigliaDatiVB(ht.ColumnIndex, ht.RowIndex).OwningRow.Selected = True
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB(ht.ColumnIndex, ht.RowIndex)
            MenuStripSistemiOperativiMostraElementi.Enabled = True
        Else
            MenuStripSistemiOperativiMostraElementi.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens a hardware list of the machines in the selected row's organization whose operating
    ''' system name, version, service pack and language all match that row. After a Yes to the
    ''' slow-list warning, it builds a list query and a count query that share the same joins and
    ''' where clause. It then picks the hardware list form for the query type and database version,
    ''' and passes both queries, the shared progress bar and a title to that form before starting
    ''' its load.
    ''' </summary>
    Private Sub MenuStripSistemiOperativiMostraElementi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripSistemiOperativiMostraElementi.Click
        Dim StringaOrder As String
        Dim StringaQuery As String
        Dim StringaCount As String
        Dim StringaJoin As String
        Dim StringaWhere As String
        Dim Titolo As String = ""

        Dim OggettoS As OggettoSistemaOperativo
        Dim OggettoSP As SP = New SP(ConnectionTimeOut_internal)

        ' Needs a selected row; its Tag is the OggettoSistemaOperativo stored by
        ' AggiungiRigaTabellaSistemiOperativi.
        If GrigliaDatiVB.SelectedRows.Count > 0 AndAlso GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            OggettoS = GrigliaDatiVB.SelectedRows(0).Tag
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                ' QueryStandard branches on VersioneDataBase_internal: below 3.0.0, from 3.0.0
                ' through 3.0.1, and anything above. QueryServiziEnterprise has a single query for
                ' the newest schema. Any other value of TipoQueryCorrente does nothing.
                Select Case TipoQueryCorrente
                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        ' Before 3.0.0, the column list has a single Hardware.IndirizzoIP and is
                        ' handed to FormElencoHardwareEreditato250.
                        If VersioneDataBase_internal < New System.Version(3, 0, 0) Then
                            StringaQuery = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            StringaQuery = StringaQuery + " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaQuery = StringaQuery + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaQuery = StringaQuery + " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaQuery = StringaQuery + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaQuery = StringaQuery + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaQuery = StringaQuery + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaQuery = StringaQuery + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaQuery = StringaQuery + " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaQuery = StringaQuery + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaQuery = StringaQuery + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaQuery = StringaQuery + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaQuery = StringaQuery + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaQuery = StringaQuery + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            StringaQuery = StringaQuery + " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
                            StringaQuery = StringaQuery + " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS,"
                            StringaQuery = StringaQuery + " Hardware.Note,"
                            StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
                            StringaQuery = StringaQuery + " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                            StringaQuery = StringaQuery + " from Hardware"

                            ' The count query reuses the same joins and where clause, so its
                            ' number sizes the progress bar for exactly the rows the list filters;
                            ' only the column list and the order clause differ.
                            StringaCount = "Select count(*) as NumeroRecord"
                            StringaCount = StringaCount + " from Hardware"
                            StringaJoin = " inner join Organizzazioni"
                            StringaJoin = StringaJoin + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaJoin = StringaJoin + " inner join Postazioni"
                            StringaJoin = StringaJoin + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaJoin = StringaJoin + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            ' Text values from the row go through FormattaStringaPerQuerySQL
                            ' before being placed between quotes; the organization GUID is
                            ' inserted in its string form.
                            StringaWhere = " where Hardware.SIDOrganizzazione = '" & OggettoS.SIDOrganizzazione.ToString & "'"
                            StringaWhere = StringaWhere + "   and Hardware.NomeSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.NomeSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.VersioneSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.VersioneSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.ServicePackSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.ServicePackSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.LinguaSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.LinguaSistemaOperativo) & "'"
                            ' Excludes the workstation GUID_POSTAZIONE_SCARICO_250 unless the
                            ' caller asked to include it.
                            If SwIncludiScarico = False Then
                                StringaWhere = StringaWhere + "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            ' The caller's extra filter comes last, after every built condition.
                            StringaWhere = StringaWhere + StringaWhereSQLMostraElementiCorrente
                            ' Sorts the list by organization description; only the list query gets
                            ' this clause, since the count needs no ordering.
                            StringaOrder = StringaOrder + " order by Organizzazioni.DescrizioneOrganizzazione"

                            StringaQuery = StringaQuery + StringaJoin + StringaWhere + StringaOrder
                            StringaCount = StringaCount + StringaJoin + StringaWhere

                            ' Messages are pumped and the wait cursor is set on the MDI main
                            ' window before the new form is prepared.
                            Application.DoEvents()
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            ' apre maschera elenco singoli asset
                            Dim NuovaFinestra As New FormElencoHardwareEreditato250
                            ' The hardware list opens as another child of the same MDI main
                            ' window.
                            NuovaFinestra.MdiParent = FinestraMDIMain_global
                            ' Service pack and language go in parentheses after the name and
                            ' version. Example: "SP1" and "it" add " (SP1, it)", "SP1" alone adds
                            ' " (SP1)", "it" alone adds " (it)", and two empty values add nothing.
                            Titolo = My.Resources.Elenco_sistemi_per_sistema_operativo & " " & OggettoS.NomeSistemaOperativo & " " & OggettoS.VersioneSistemaOperativo
                            If OggettoS.ServicePackSistemaOperativo <> "" Then
                                Titolo = Titolo & " (" & OggettoS.ServicePackSistemaOperativo
                                If OggettoS.LinguaSistemaOperativo <> "" Then
                                    Titolo = Titolo & ", " & OggettoS.LinguaSistemaOperativo & ")"
                                Else
                                    Titolo = Titolo & ")"
                                End If
                            Else
                                If OggettoS.LinguaSistemaOperativo <> "" Then
                                    Titolo = Titolo & " (" & OggettoS.LinguaSistemaOperativo & ")"
                                End If
                            End If

                            ' The hardware load starts only when ShowNoDialogConDati returns True;
                            ' the wait cursor stays on the MDI main window until
                            ' CaricaTabellaHardwareAsincrona returns.
                            If NuovaFinestra.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal,
                                                                    StringaCount, StringaQuery, ProgressBarCaricamentoDati, Titolo,
                                                                    FinestraMDIMain_global.Asset1, False) = True Then
                                Application.DoEvents()
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                NuovaFinestra.Focus()
                                NuovaFinestra.CaricaTabellaHardwareAsincrona()
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            End If

                            ' Reset again because the block above is skipped when the new form's
                            ' ShowNoDialogConDati returns False.
                            FinestraMDIMain_global.Cursor = Cursors.Default

                        ElseIf VersioneDataBase_internal >= New System.Version(3, 0, 0) AndAlso VersioneDataBase_internal <= New System.Version(3, 0, 1) Then
                            StringaQuery = "Select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                            StringaQuery = StringaQuery + " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaQuery = StringaQuery + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaQuery = StringaQuery + " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaQuery = StringaQuery + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaQuery = StringaQuery + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaQuery = StringaQuery + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaQuery = StringaQuery + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaQuery = StringaQuery + " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaQuery = StringaQuery + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaQuery = StringaQuery + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaQuery = StringaQuery + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaQuery = StringaQuery + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaQuery = StringaQuery + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            StringaQuery = StringaQuery + " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                            StringaQuery = StringaQuery + " Hardware.Matricola, Hardware.SerialNumber,"
                            StringaQuery = StringaQuery + " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            StringaQuery = StringaQuery + " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia,"
                            StringaQuery = StringaQuery + " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            StringaQuery = StringaQuery + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata"
                            StringaQuery = StringaQuery + " from Hardware"
                            StringaCount = "Select count(*) as NumeroRecord"
                            StringaCount = StringaCount + " from Hardware"
                            StringaJoin = " inner join Organizzazioni"
                            StringaJoin = StringaJoin + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaJoin = StringaJoin + " inner join Postazioni"
                            StringaJoin = StringaJoin + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaJoin = StringaJoin + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            StringaWhere = " where Hardware.SIDOrganizzazione = '" & OggettoS.SIDOrganizzazione.ToString & "'"
                            StringaWhere = StringaWhere + "   and Hardware.NomeSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.NomeSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.VersioneSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.VersioneSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.ServicePackSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.ServicePackSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.LinguaSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.LinguaSistemaOperativo) & "'"
                            If SwIncludiScarico = False Then
                                StringaWhere = StringaWhere + "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            StringaWhere = StringaWhere + StringaWhereSQLMostraElementiCorrente
                            StringaOrder = StringaOrder + " order by Organizzazioni.DescrizioneOrganizzazione"
                            StringaQuery = StringaQuery + StringaJoin + StringaWhere + StringaOrder
                            StringaCount = StringaCount + StringaJoin + StringaWhere

                            Application.DoEvents()
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            ' apre maschera elenco singoli asset
                            Dim NuovaFinestra As New FormElencoHardwareEreditato300
                            NuovaFinestra.MdiParent = FinestraMDIMain_global
                            Titolo = My.Resources.Elenco_sistemi_per_sistema_operativo & " " & OggettoS.NomeSistemaOperativo & " " & OggettoS.VersioneSistemaOperativo
                            If OggettoS.ServicePackSistemaOperativo <> "" Then
                                Titolo = Titolo & " (" & OggettoS.ServicePackSistemaOperativo
                                If OggettoS.LinguaSistemaOperativo <> "" Then
                                    Titolo = Titolo & ", " & OggettoS.LinguaSistemaOperativo & ")"
                                Else
                                    Titolo = Titolo & ")"
                                End If
                            Else
                                If OggettoS.LinguaSistemaOperativo <> "" Then
                                    Titolo = Titolo & " (" & OggettoS.LinguaSistemaOperativo & ")"
                                End If
                            End If
                            If NuovaFinestra.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal,
                                                                    StringaCount, StringaQuery, ProgressBarCaricamentoDati, Titolo,
                                                                    FinestraMDIMain_global.Asset1, False) = True Then
                                Application.DoEvents()
                                FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                                NuovaFinestra.Focus()
                                NuovaFinestra.CaricaTabellaHardwareAsincrona()
                                FinestraMDIMain_global.Cursor = Cursors.Default
                            End If

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        Else ' dbo versione 3.0.2 o superiore

                            ' From 3.0.2 on, the list also gets the ownership inheritance fields,
                            ' the core and virtual CPU counts, IMEI, PUK, MSISDN and three flag
                            ' columns, and uses FormElencoHardwareEreditato302.
                            StringaQuery = "select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                            StringaQuery = StringaQuery + " Postazioni.SIDArea, Postazioni.SIDSito,"
                            StringaQuery = StringaQuery + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                            StringaQuery = StringaQuery + " Hardware.SIDPostazione, Hardware.SIDHardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                            StringaQuery = StringaQuery + " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                            StringaQuery = StringaQuery + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                            StringaQuery = StringaQuery + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                            StringaQuery = StringaQuery + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                            StringaQuery = StringaQuery + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                            StringaQuery = StringaQuery + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                            StringaQuery = StringaQuery + " Hardware.DataUltimoAggiornamentoAutomatico, "
                            StringaQuery = StringaQuery + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                            StringaQuery = StringaQuery + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                            StringaQuery = StringaQuery + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                            StringaQuery = StringaQuery + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                            StringaQuery = StringaQuery + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                            StringaQuery = StringaQuery + " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                            StringaQuery = StringaQuery + " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                            StringaQuery = StringaQuery + " Hardware.Matricola, Hardware.SerialNumber,"
                            StringaQuery = StringaQuery + " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                            StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                            StringaQuery = StringaQuery + " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                            StringaQuery = StringaQuery + " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                            StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                            StringaQuery = StringaQuery + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                            StringaQuery = StringaQuery + " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                            StringaQuery = StringaQuery + " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                            StringaQuery = StringaQuery + " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                            StringaQuery = StringaQuery + " from Hardware"
                            StringaCount = "Select count(*) as NumeroRecord"
                            StringaCount = StringaCount + " from Hardware"
                            StringaJoin = " inner join Organizzazioni"
                            StringaJoin = StringaJoin + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                            StringaJoin = StringaJoin + " inner join Postazioni"
                            StringaJoin = StringaJoin + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                            StringaJoin = StringaJoin + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                            StringaWhere = " where Hardware.SIDOrganizzazione = '" & OggettoS.SIDOrganizzazione.ToString & "'"
                            StringaWhere = StringaWhere + "   and Hardware.NomeSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.NomeSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.VersioneSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.VersioneSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.ServicePackSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.ServicePackSistemaOperativo) & "'"
                            StringaWhere = StringaWhere + "   and Hardware.LinguaSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.LinguaSistemaOperativo) & "'"
                            If SwIncludiScarico = False Then
                                StringaWhere = StringaWhere + "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                            End If
                            StringaWhere = StringaWhere + StringaWhereSQLMostraElementiCorrente
                            StringaOrder = StringaOrder + " order by Organizzazioni.DescrizioneOrganizzazione"
                            StringaQuery = StringaQuery + StringaJoin + StringaWhere + StringaOrder
                            StringaCount = StringaCount + StringaJoin + StringaWhere

                            Application.DoEvents()
                            FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                            ' apre maschera elenco singoli asset
                            Dim NuovaFinestra As New FormElencoHardwareEreditato302
                            NuovaFinestra.MdiParent = FinestraMDIMain_global
                            Titolo = My.Resources.Elenco_sistemi_per_sistema_operativo & " " & OggettoS.NomeSistemaOperativo & " " & OggettoS.VersioneSistemaOperativo
                            If OggettoS.ServicePackSistemaOperativo <> "" Then
                                Titolo = Titolo & " (" & OggettoS.ServicePackSistemaOperativo
                                If OggettoS.LinguaSistemaOperativo <> "" Then
                                    Titolo = Titolo & ", " & OggettoS.LinguaSistemaOperativo & ")"
                                Else
                                    Titolo = Titolo & ")"
                                End If
                            Else
                                If OggettoS.LinguaSistemaOperativo <> "" Then
                                    Titolo = Titolo & " (" & OggettoS.LinguaSistemaOperativo & ")"
                                End If
                            End If
                            If NuovaFinestra.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal,
                                                                    StringaCount, StringaQuery, ProgressBarCaricamentoDati, Titolo,
                                                                    FinestraMDIMain_global.Asset1, False) = True Then
                                Application.DoEvents()
                                NuovaFinestra.Focus()
                                NuovaFinestra.CaricaTabellaHardwareAsincrona()
                            End If

                            FinestraMDIMain_global.Cursor = Cursors.Default

                        End If

                    ' Same columns and form as the 3.0.2 branch, with no version check. An extra
                    ' inner join with
                    ' SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware on
                    ' organization and hardware identifiers keeps only hardware linked to an
                    ' enterprise service group, and the count query carries the same join.
                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                        StringaQuery = "select distinct Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione,"
                        StringaQuery = StringaQuery + " Postazioni.SIDArea, Postazioni.SIDSito,"
                        StringaQuery = StringaQuery + " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                        StringaQuery = StringaQuery + " Hardware.SIDPostazione, Hardware.SIDHardware,"
                        StringaQuery = StringaQuery + " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                        StringaQuery = StringaQuery + " Hardware.EreditaProprietarioDaPostazione, Hardware.EreditaCentriCostoDaProprietario, Hardware.SIDPostazioneProprietario,"
                        StringaQuery = StringaQuery + " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                        StringaQuery = StringaQuery + " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                        StringaQuery = StringaQuery + " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                        StringaQuery = StringaQuery + " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                        StringaQuery = StringaQuery + " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                        StringaQuery = StringaQuery + " Hardware.DataUltimoAggiornamentoAutomatico, "
                        StringaQuery = StringaQuery + " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                        StringaQuery = StringaQuery + " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                        StringaQuery = StringaQuery + " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                        StringaQuery = StringaQuery + " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                        StringaQuery = StringaQuery + " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                        StringaQuery = StringaQuery + " Hardware.NumeroCPU, Hardware.NumeroCore, Hardware.NumeroVCPU,"
                        StringaQuery = StringaQuery + " Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIPv4, Hardware.IndirizzoIPv6,"
                        StringaQuery = StringaQuery + " Hardware.Matricola, Hardware.SerialNumber,"
                        StringaQuery = StringaQuery + " Hardware.VersioneBIOS, Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                        StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreModifica), Hardware.DataModifica,"
                        StringaQuery = StringaQuery + " dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware),"
                        StringaQuery = StringaQuery + " Hardware.UUID, Hardware.MatricolaRilevata, Hardware.SerialNumberRilevato, Hardware.UUIDRilevato,"
                        StringaQuery = StringaQuery + " suser_sname(Hardware.SIDOperatoreCreazione), Hardware.DataCreazione,"
                        StringaQuery = StringaQuery + " Hardware.DescrizioneProduttoreRilevata, Hardware.DescrizioneModelloRilevata,"
                        StringaQuery = StringaQuery + " Hardware.IMEI, Hardware.PUK, Hardware.MSISDN,"
                        StringaQuery = StringaQuery + " Hardware.SIDFlag1Hardware, Hardware.NoteFlag1Hardware,"
                        StringaQuery = StringaQuery + " Hardware.SIDFlag2Hardware, Hardware.NoteFlag2Hardware,"
                        StringaQuery = StringaQuery + " Hardware.SIDFlag3Hardware, Hardware.NoteFlag3Hardware"
                        StringaQuery = StringaQuery + " from Hardware"
                        StringaCount = "Select count(*) as NumeroRecord"
                        StringaCount = StringaCount + " from Hardware"
                        StringaJoin = " inner join Organizzazioni"
                        StringaJoin = StringaJoin + "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoin = StringaJoin + " inner join Postazioni"
                        StringaJoin = StringaJoin + "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoin = StringaJoin + "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaJoin = StringaJoin + " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        StringaJoin = StringaJoin + "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaJoin = StringaJoin + "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        StringaWhere = " where Hardware.SIDOrganizzazione = '" & OggettoS.SIDOrganizzazione.ToString & "'"
                        StringaWhere = StringaWhere + "   and Hardware.NomeSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.NomeSistemaOperativo) & "'"
                        StringaWhere = StringaWhere + "   and Hardware.VersioneSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.VersioneSistemaOperativo) & "'"
                        StringaWhere = StringaWhere + "   and Hardware.ServicePackSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.ServicePackSistemaOperativo) & "'"
                        StringaWhere = StringaWhere + "   and Hardware.LinguaSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggettoS.LinguaSistemaOperativo) & "'"
                        If SwIncludiScarico = False Then
                            StringaWhere = StringaWhere + "   and Postazioni.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If
                        StringaWhere = StringaWhere + StringaWhereSQLMostraElementiCorrente
                        StringaOrder = StringaOrder + " order by Organizzazioni.DescrizioneOrganizzazione"
                        StringaQuery = StringaQuery + StringaJoin + StringaWhere + StringaOrder
                        StringaCount = StringaCount + StringaJoin + StringaWhere

                        Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        ' apre maschera elenco singoli asset
                        Dim NuovaFinestra As New FormElencoHardwareEreditato302
                        NuovaFinestra.MdiParent = FinestraMDIMain_global
                        Titolo = My.Resources.Elenco_sistemi_per_sistema_operativo & " " & OggettoS.NomeSistemaOperativo & " " & OggettoS.VersioneSistemaOperativo
                        If OggettoS.ServicePackSistemaOperativo <> "" Then
                            Titolo = Titolo & " (" & OggettoS.ServicePackSistemaOperativo
                            If OggettoS.LinguaSistemaOperativo <> "" Then
                                Titolo = Titolo & ", " & OggettoS.LinguaSistemaOperativo & ")"
                            Else
                                Titolo = Titolo & ")"
                            End If
                        Else
                            If OggettoS.LinguaSistemaOperativo <> "" Then
                                Titolo = Titolo & " (" & OggettoS.LinguaSistemaOperativo & ")"
                            End If
                        End If
                        If NuovaFinestra.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal,
                                                                StringaCount, StringaQuery, ProgressBarCaricamentoDati, Titolo,
                                                                FinestraMDIMain_global.Asset1, False) = True Then
                            Application.DoEvents()
                            NuovaFinestra.Focus()
                            NuovaFinestra.CaricaTabellaHardwareAsincrona()
                        End If

                        FinestraMDIMain_global.Cursor = Cursors.Default

                End Select

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads with the query stored by ShowNoDialogConDati; if a load is already running, the
    ''' reload is refused with a message.
    ''' </summary>
    Private Sub MenuStripSistemiOperativiAggiorna_Click(sender As Object, e As EventArgs) Handles MenuStripSistemiOperativiAggiorna.Click

        CaricaTabellaSistemiOperativiAsincrona()

    End Sub

    ''' <summary>
    ''' Synchronous form of the load. It uses the plain connection string, and ExecuteReader blocks
    ''' until the query returns, so messages are pumped only while reading, every 30 records. A call
    ''' made while a load is running does nothing and shows no message.
    ''' </summary>
    Public Sub OLDCaricaTabellaSistemiOperativi()
        Dim OggettoSP As SP = New SP(ConnectionTimeOut_internal)

        Dim CerrSQL As Boolean = False
        Dim MessErrSQL As String = ""
        Dim DrSQL As SqlDataReader
        Dim Comm As SqlCommand
        Dim RecordCount As Long
        Dim Cn As SqlConnection

        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            GrigliaDatiVB.Rows.Clear()
            AggiungiTestataTabellaSistemiOperativi()

            Cn = New SqlConnection(OggettoSP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Try
                Cn.Open()
            Catch ExceptionError As Exception
                CerrSQL = True
                MessErrSQL = ExceptionError.Message
            End Try

            If CerrSQL = False Then
                Comm = New SqlCommand(StringaQuerySQL_internal, Cn)
                Comm.CommandTimeout = 0
                Try
                    DrSQL = Comm.ExecuteReader()
                Catch ExceptionError As Exception
                    CerrSQL = True
                    MessErrSQL = ExceptionError.Message
                End Try

                If CerrSQL = False Then
                    With DrSQL
                        If .HasRows Then
                            RecordCount = 0
                            ProgressBarCaricamentoDati.Visible = True
                            ProgressBarCaricamentoDati.Value = RecordCount

                            While (.Read = True)
                                'lavora sulle variabili locali nell'impostazione del messaggio
                                'le variabili globali potrebbero essere aggiornate dall'utente
                                If SwRichiestaChiusuraForm = False Then

                                    If RecordCount Mod 30 = 0 Then
                                        Application.DoEvents()
                                    End If

                                    ' Restored on every row because other windows share the bar.
                                    ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                    ProgressBarCaricamentoDati.Visible = True

                                    CampoQuantità = .GetInt32(0)
                                    NomeSistemaOperativo = Trim(.GetString(1))
                                    VersioneSistemaOperativo = Trim(.GetString(2))
                                    ServicePackSistemaOperativo = Trim(.GetString(3))
                                    LinguaSistemaOperativo = Trim(.GetString(4))

                                    AggiungiRigaTabellaSistemiOperativi()
                                    RecordCount = RecordCount + 1

                                    If RecordCount <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = RecordCount
                                    End If
                                End If
                            End While
                        End If

                        .Close()
                    End With
                End If
                Cn.Close()

                If SwRichiestaChiusuraForm = False Then
                    GrigliaDatiVB.AutoResizeColumns()
                    Me.Text = TitoloFinestra_internal & " (" & RecordCount & " " & My.Resources.Elementi.ToLower & ")"
                End If
                ' Unlike the asynchronous load, this one hides the bar even after a close request.
                ProgressBarCaricamentoDati.Visible = False
            End If

            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        End If
    End Sub

    ''' <summary>
    ''' Applies the localized texts when the form first loads; the loading routines later replace
    ''' the title.
    ''' </summary>
    Private Sub FormSoftwareElencoSistemiOperativiEreditato_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the window title and the texts of the two context-menu items from the resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_sistemi_operativi
        MenuStripSistemiOperativiMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripSistemiOperativiAggiorna.Text = My.Resources.Aggiorna
    End Sub

End Class

' Shows a grid that counts records grouped by operating-system name, version, service pack and
' language, read from SQL Server with asynchronous readers while the UI keeps pumping messages.
' ShowNoDialogConDati stores the connection settings and the caller's FROM, JOIN and WHERE
' fragments. CaricaTabellaSistemiOperativiAsincrona builds the select, group-by and order-by text
' for the current query type. It runs a count query to size a progress bar it shares with its
' caller, then runs the grouped query and adds one row per group. Each row's Tag keeps an
' OggettoSistemaOperativo, which the "show elements" menu turns into a filtered Hardware query
' opened in FormElencoHardwareEreditato350. Two flags coordinate everything:
' SwRichiestaChiusuraForm stops loops once closing starts, and
' SwCaricamentoGrigliaDatiInEsecuzione_internal refuses overlapping loads.
Imports System.Data.SqlClient

Public Class FormSoftwareElencoSistemiOperativiEreditato350
    Inherits FormMDIChildGenerico

    ''' <summary>
    ''' Base title received from ShowNoDialogConDati; after a completed load the item count is
    ''' appended to it, while during loading the title shows a resource text with the elapsed time
    ''' instead.
    ''' </summary>
    Private TitoloFinestra As String = ""

#Region "Dichiarazioni delle costanti"

    ''' <summary>
    ''' These names are set as each column's Name in AggiungiTestataTabellaSistemiOperativi and are
    ''' looked up again by name in AggiungiRigaTabellaSistemiOperativi, so a row is filled correctly
    ''' whatever the column order.
    ''' </summary>
    Private Const NOME_COLONNA_QUANTITA As String = "Quantità"

    Private Const NOME_COLONNA_NOME_SISTEMA_OPERATIVO As String = "Nome"
    Private Const NOME_COLONNA_VERSIONE_SISTEMA_OPERATIVO As String = "Versione"
    Private Const NOME_COLONNA_SERVICE_PACK_SISTEMA_OPERATIVO As String = "ServicePack"
    Private Const NOME_COLONNA_LINGUA_SISTEMA_OPERATIVO As String = "Lingua"
#End Region

#Region "Dichiarazioni delle colonne"

    ''' <summary>
    ''' The column objects live for the whole form and are reconfigured and added again on each
    ''' load, after the grid's columns have been cleared.
    ''' </summary>
    Private ColonnaQuantità As New DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaVersioneSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaServicePackSistemaOperativo As New DataGridViewTextBoxColumn
    Private ColonnaLinguaSistemaOperativo As New DataGridViewTextBoxColumn

#End Region

    Private SwSelectWithDistinct As Boolean = False
    ''' <summary>
    ''' The count, select, group-by and order-by strings are reset by
    ''' CaricaStringaSQLTabellaSistemiOperativi for both handled query types and then concatenated
    ''' in place during the load. For those types a second load therefore starts from fresh text
    ''' instead of appending twice.
    ''' </summary>
    Private StringaCountSQL As String = ""
    Private StringaQuerySQL As String = ""
    ''' <summary>
    ''' Fragments from the caller are appended with no separator, so each must carry its own leading
    ''' space, as in " from ...", " inner join ..." or " where ...".
    ''' </summary>
    Private StringaFromSQL As String = ""
    Private StringaJoinSQL As String = ""
    Private StringaWhereSQL As String = ""
    Private StringaGroupBySQL As String = ""
    Private StringaOrderSQL As String = ""
    ''' <summary>
    ''' Of these fragments, the WHERE one is appended to the drill-down filter built in the "show
    ''' elements" handler.
    ''' </summary>
    Private StringaFromSQLMostraElementi As String = ""
    Private StringaJoinSQLMostraElementi As String = ""
    Private StringaWhereSQLMostraElementi As String = ""
    ''' <summary>
    ''' When False, the drill-down adds a condition excluding the station whose id is
    ''' ModuloInizio.GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean
    ''' <summary>
    ''' Copied into each row's OggettoSistemaOperativo and used as the first WHERE condition of the
    ''' drill-down query.
    ''' </summary>
    Private SIDOrganizzazione As Guid

    ''' <summary>
    ''' Set only in EseguiClosing and never cleared. Every polling loop and UI update in the load
    ''' checks it, so a close request during a DoEvents call ends the work once control returns.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False

    ''' <summary>
    ''' The progress bar belongs to the caller and is also handed on to the hardware form opened by
    ''' the drill-down.
    ''' </summary>
    Private ProgressBarCaricamentoDati As ProgressBar
    ''' <summary>
    ''' Holds the count-query result so the bar's Maximum can be set again for each row. This
    ''' matters because the same bar object is given to other forms, and any of them can change it
    ''' while messages are pumped.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Picks the SQL variant: QueryStandard and QueryServiziEnterprise each build their own
    ''' group-by and drill-down text. Any other value leaves every SQL string as it was.
    ''' </summary>
    Private TipoQueryCorrente As StoredProcedures.TipoQueryHardwareSoftwareServizi

    ''' <summary>
    ''' Only stores settings and shows the form without loading any data; the load itself is started
    ''' separately. If a load is already running, it shows a message, changes nothing and returns
    ''' False. Otherwise it reads the reduced database version through StoredProcedures.SP, and that
    ''' version is later passed to the hardware form. It then copies every argument into fields,
    ''' shows the form modelessly and returns True.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, _
                                        ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Short, _
                                        ByVal Organizzazione As Guid, _
                                        ByVal SwSelectWithDistinct As Boolean, _
                                        ByVal StringaFrom As String, _
                                        ByVal StringaJoin As String, _
                                        ByVal StringaWhere As String, _
                                        ByRef ProgressBarCaricamento As ProgressBar, _
                                        ByVal Titolo As String, _
                                        ByVal SwIncludiScarico As Boolean, _
                                        ByVal StringaFromSQLMostraElementi As String, _
                                        ByVal StringaJoinSQLMostraElementi As String, _
                                        ByVal StringaWhereSQLMostraElementi As String) As Boolean

        ' This guard keeps a second caller from replacing the SQL fragments and connection
        ' settings while a load started earlier is still reading rows.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            TipoQueryCorrente = TipoQuery

            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut

            Dim OggettoSP As New StoredProcedures.SP(ConnectionTimeOut_internal)
            VersioneDataBase_internal = OggettoSP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

            SIDOrganizzazione = Organizzazione

            Me.SwSelectWithDistinct = SwSelectWithDistinct
            StringaFromSQL = StringaFrom
            StringaJoinSQL = StringaJoin
            StringaWhereSQL = StringaWhere
            Me.StringaFromSQLMostraElementi = StringaFromSQLMostraElementi
            Me.StringaJoinSQLMostraElementi = StringaJoinSQLMostraElementi
            Me.StringaWhereSQLMostraElementi = StringaWhereSQLMostraElementi
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra = Titolo
            Me.SwIncludiScarico = SwIncludiScarico
            Me.Show()
            Return True
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Tags the form with its MDI child type, attaches the operating-system context menu and
    ''' disables column dragging. It empties the grid, so columns only appear once
    ''' AggiungiTestataTabellaSistemiOperativi runs at the start of a load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()
        Me.Tag = TipoMDIChild.ELENCO_SOFTWARE_SISTEMI_OPERATIVI

        CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripSistemiOperativi
        GrigliaDatiVB.AllowUserToOrderColumns = False

        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()

        GrigliaDatiVB.Visible = True
    End Sub

    ''' <summary>
    ''' A load loop may still be running further down the call stack, inside DoEvents. Setting the
    ''' flag makes that loop stop adding rows and touching the UI when it resumes. The shared bar is
    ''' reset and hidden here because the loop will no longer do it.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        SwRichiestaChiusuraForm = True

        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the SQL for the current query type. The count text opens a derived table with "Select
    ''' count(*) as Quantità from(", and the load closes it with ") as TabellaFinta". The outer
    ''' count therefore counts groups, which are grid rows, not records. Example: 500 records in 3
    ''' distinct name/version/service-pack/language combinations make the count return 3.
    ''' </summary>
    Public Sub CaricaStringaSQLTabellaSistemiOperativi()

        Select Case TipoQueryCorrente
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                StringaCountSQL = _
                    "Select count(*) as Quantità from("

                StringaQuerySQL = _
                      "select count(*) as Quantità, NomeSistemaOperativo, " & _
                             "VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"

                StringaGroupBySQL = _
                                    " group by NomeSistemaOperativo, " & _
                                            "VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"

                StringaOrderSQL = _
                                    " order by NomeSistemaOperativo, " & _
                                              "VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"

            ' The select list stays unqualified, but the group-by and order-by name the alias
            ' QueryMediana. The FROM fragment supplied for this query type must therefore expose a
            ' source with that alias.
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                StringaCountSQL = _
                    "Select count(*) as Quantità from("

                StringaQuerySQL = _
                      "select count(*) as Quantità, NomeSistemaOperativo, " & _
                             "VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo"

                StringaGroupBySQL = _
                                    " group by QueryMediana.NomeSistemaOperativo, " & _
                                            "QueryMediana.VersioneSistemaOperativo, QueryMediana.ServicePackSistemaOperativo, QueryMediana.LinguaSistemaOperativo"

                StringaOrderSQL = _
                                    " order by QueryMediana.NomeSistemaOperativo, " & _
                                              "QueryMediana.VersioneSistemaOperativo, QueryMediana.ServicePackSistemaOperativo, QueryMediana.LinguaSistemaOperativo"

            ' No SQL is built here, so the strings keep whatever text the previous run left in
            ' them.
            Case Else

        End Select

    End Sub

    ''' <summary>
    ''' Runs two queries on one connection: a count to size the progress bar, then the grouped query
    ''' whose rows fill the grid. While each command runs, IAsyncResult.IsCompleted is polled and
    ''' Application.DoEvents is called, so the window stays responsive. Each failure shows the
    ''' exception message and skips the remaining steps. The connection is closed whenever it was
    ''' opened, and the busy flag is cleared at the end.
    ''' </summary>
    Public Sub CaricaTabellaSistemiOperativiAsincrona()

        Dim SP As New StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim NumeroElementi As Integer
        Dim OrologioDaUsare As New System.Diagnostics.Stopwatch

        ' DoEvents inside this method lets the user click Aggiorna again while loading. The flag
        ' turns such a nested call into a message instead of a second load on the same grid.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True
            GrigliaDatiVB.Rows.Clear()

            CaricaStringaSQLTabellaSistemiOperativi()
            AggiungiTestataTabellaSistemiOperativi()

            ' The result is "Select count(*) as Quantità from(select count(*) as Quantità,
            ' NomeSistemaOperativo, ... <from><join><where> group by ...) as TabellaFinta". ORDER
            ' BY is left out because SQL Server rejects it inside a derived table without TOP.
            StringaCountSQL = StringaCountSQL & StringaQuerySQL & StringaFromSQL & StringaJoinSQL & StringaWhereSQL & StringaGroupBySQL & ") as TabellaFinta"

            StringaQuerySQL = StringaQuerySQL & StringaFromSQL & StringaJoinSQL & StringaWhereSQL & StringaGroupBySQL & StringaOrderSQL

            ' BeginExecuteReader below depends on this connection string allowing asynchronous
            ' commands.
            Dim ConnessioneAsincrona As SqlConnection = New SqlConnection(SP.StringaConnessioneAsincrona(NomeServer, NomeDataBase))
            Dim CommandoAsincrono As SqlCommand

            Dim MyAsyncResult As IAsyncResult

            Dim ReadAsincrono As SqlDataReader

            Dim SwErrore As Boolean = False

            Try
                ConnessioneAsincrona.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If SwErrore = False Then
                ' The count command keeps SqlCommand's default CommandTimeout of 30 seconds, while
                ' the main query below sets no limit.
                CommandoAsincrono = New SqlCommand(StringaCountSQL, ConnessioneAsincrona)

                Dim NumeroTotaleElementi As Integer = 0

                Dim NomeSistemaOperativo As String = ""
                Dim VersioneSistemaOperativo As String = ""
                Dim ServicePackSistemaOperativo As String = ""
                Dim LinguaSistemaOperativo As String = ""

                Try
                    MyAsyncResult = CommandoAsincrono.BeginExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwErrore = False Then

                    ' Unlike the main wait further down, this loop does not check
                    ' SwRichiestaChiusuraForm. A close request made now only takes effect after
                    ' the count query completes.
                    While MyAsyncResult.IsCompleted = False

                        System.Windows.Forms.Application.DoEvents()

                    End While

                    Try
                        ReadAsincrono = CommandoAsincrono.EndExecuteReader(MyAsyncResult)
                    Catch ex As Exception
                        SwErrore = True
                        MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If SwErrore = False Then
                        With ReadAsincrono
                            ' A COUNT over a derived table always returns one row, so this branch
                            ' normally reads it. The other branch sets a Maximum of 0.
                            If .HasRows = True Then
                                'Conteggio effettuato per impostare la ProgressBar
                                .Read()

                                NumeroTotaleElementi = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = NumeroTotaleElementi
                                ProgressBarMaximumSalvato = NumeroTotaleElementi
                            Else
                                SwErrore = False
                                NumeroTotaleElementi = 0
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            ' The reader must be closed before the next command runs on the same
                            ' connection, because SqlClient allows only one open reader per
                            ' connection unless MARS is enabled.
                            .Close()
                        End With


                        If SwErrore = False Then
                            'Lo metto qua perchè ci sto un'ora
                            CommandoAsincrono = New SqlCommand(StringaQuerySQL, ConnessioneAsincrona)
                            ' A CommandTimeout of 0 lets the command run with no time limit.
                            CommandoAsincrono.CommandTimeout = 0
                            Try
                                'Caricamento effettivo dei dati
                                MyAsyncResult = CommandoAsincrono.BeginExecuteReader
                            Catch ex As Exception
                                SwErrore = True
                                MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Try

                            If SwErrore = False Then
                                System.Windows.Forms.Application.DoEvents()

                                Me.Text = My.Resources.Elenco_sistemi_operativi + " - " + My.Resources.Caricamento_in_corso

                                Dim TempoImpiegato As String = ""
                                OrologioDaUsare.Start()

                                ' The loop ends when the query completes or when closing starts.
                                ' In the second case EndExecuteReader is never called, and the
                                ' connection is simply closed further down.
                                While MyAsyncResult.IsCompleted = False And SwRichiestaChiusuraForm = False

                                    ' The title is only refreshed when the elapsed milliseconds
                                    ' are an exact multiple of 500, which this tight loop hits
                                    ' often. Example: after 65 seconds, Minutes is 1 and Seconds
                                    ' is 5, and Right("00" & n, 2) pads each to "01" and "05",
                                    ' giving "01:05".
                                    If OrologioDaUsare.ElapsedMilliseconds Mod 500 = 0 Then
                                        TempoImpiegato = Strings.Right("00" & OrologioDaUsare.Elapsed.Minutes, 2)
                                        TempoImpiegato += ":" & Strings.Right("00" & OrologioDaUsare.Elapsed.Seconds, 2)
                                        Me.Text = My.Resources.Elenco_sistemi_operativi + " - " + My.Resources.Caricamento_in_corso + " (" + TempoImpiegato + ")"
                                        System.Windows.Forms.Application.DoEvents()
                                    End If

                                End While

                                If SwRichiestaChiusuraForm = False Then
                                    'Gestisco e analizzo i vari dati

                                    Try
                                        ReadAsincrono = CommandoAsincrono.EndExecuteReader(MyAsyncResult)
                                    Catch ex As Exception
                                        SwErrore = True
                                        MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Try

                                    If SwErrore = False Then
                                        With ReadAsincrono
                                            ' With no rows, the bar is left as the count step set
                                            ' it and NumeroElementi stays 0, so the final title
                                            ' reports zero elements.
                                            If .HasRows = True Then
                                                NumeroElementi = 0

                                                ProgressBarCaricamentoDati.Visible = True
                                                ProgressBarCaricamentoDati.Value = NumeroElementi

                                                Try
                                                    Dim IndiceCampo As Integer

                                                    While .Read()
                                                        ' After a close request the loop keeps reading to
                                                        ' the end of the result but adds nothing and no
                                                        ' longer touches the UI.
                                                        If SwRichiestaChiusuraForm = False Then
                                                            ' Messages are pumped on rows 0, 30, 60 and so on,
                                                            ' which keeps the window responsive without paying
                                                            ' DoEvents on every row.
                                                            If NumeroElementi Mod 30 = 0 Then
                                                                System.Windows.Forms.Application.DoEvents()
                                                            End If

                                                            If SwRichiestaChiusuraForm = False Then
                                                                ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                                ProgressBarCaricamentoDati.Visible = True
                                                            End If

                                                            'Do something with the data just read
                                                            IndiceCampo = 0


                                                            ' Field positions follow the select list: 0 count, 1
                                                            ' name, 2 version, 3 service pack, 4 language. A
                                                            ' NULL text value makes GetString throw. The Try
                                                            ' around the loop then shows the message, and the
                                                            ' rows added so far stay in the grid.
                                                            Dim CampoQuantita As Integer = .GetInt32(IndiceCampo)
                                                            IndiceCampo = IndiceCampo + 1
                                                            NomeSistemaOperativo = Trim(.GetString(IndiceCampo))
                                                            IndiceCampo = IndiceCampo + 1
                                                            VersioneSistemaOperativo = Trim(.GetString(IndiceCampo))
                                                            IndiceCampo = IndiceCampo + 1
                                                            ServicePackSistemaOperativo = Trim(.GetString(IndiceCampo))
                                                            IndiceCampo = IndiceCampo + 1
                                                            LinguaSistemaOperativo = Trim(.GetString(IndiceCampo))

                                                            AggiungiRigaTabellaSistemiOperativi(CampoQuantita, _
                                                                                                NomeSistemaOperativo, _
                                                                                                VersioneSistemaOperativo, _
                                                            ServicePackSistemaOperativo, _
                                                            LinguaSistemaOperativo)

                                                            NumeroElementi = NumeroElementi + 1

                                                            If SwRichiestaChiusuraForm = False Then
                                                                ' Setting Value above Maximum throws
                                                                ' ArgumentOutOfRangeException. If more rows arrive
                                                                ' than the count reported, for example because data
                                                                ' changed between the two queries, the bar stays
                                                                ' full and the title stops updating.
                                                                If NumeroElementi <= ProgressBarCaricamentoDati.Maximum Then
                                                                    ProgressBarCaricamentoDati.Value = NumeroElementi

                                                                    TempoImpiegato = Strings.Right("00" & OrologioDaUsare.Elapsed.Minutes, 2)
                                                                    TempoImpiegato += ":" & Strings.Right("00" & OrologioDaUsare.Elapsed.Seconds, 2)
                                                                    Me.Text = My.Resources.Elenco_sistemi_operativi + " - " + My.Resources.Caricamento_in_corso + " (" + TempoImpiegato + ")"
                                                                End If
                                                            End If

                                                        End If
                                                    End While
                                                Catch ex As Exception
                                                    MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, My.Resources.Attenzione)
                                                End Try

                                            End If

                                            .Close()

                                        End With


                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

                'Dispose the connection.
                ConnessioneAsincrona.Close()

                ' The final layout and title are skipped when closing. Example: a base title T and
                ' 12 rows give "T (12 " followed by the lowercased Elementi resource and ")".
                If SwRichiestaChiusuraForm = False Then
                    GrigliaDatiVB.AutoResizeColumns()

                    Me.Text = TitoloFinestra & " (" & NumeroElementi & " " & My.Resources.Elementi.ToLower & ")"

                    ProgressBarCaricamentoDati.Visible = False
                End If

                OrologioDaUsare.Stop()

            End If

            ' This is reached on success, on error and on close, so a failed load does not block a
            ' later Aggiorna.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If


    End Sub

    ''' <summary>
    ''' Clears the grid's columns and adds back the five field column objects, Quantità first. Each
    ''' font is built from the grid's font; FontStyle.Regular is 0, so adding it keeps the grid's
    ''' style. The quantity column is typed Integer with format "#,##0", so 1234 shows as "1,234"
    ''' under a culture that uses a comma to group digits. All columns are right-aligned and sort
    ''' automatically.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSistemiOperativi()

        GrigliaDatiVB.Columns.Clear()

        ColonnaQuantità.ValueType = GetType(Integer)
        ColonnaQuantità.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style + FontStyle.Regular)
        ColonnaQuantità.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantità.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantità.HeaderText = My.Resources.Quantità
        ColonnaQuantità.Name = NOME_COLONNA_QUANTITA
        ColonnaQuantità.Visible = True
        ColonnaQuantità.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaQuantità.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantità)


        ColonnaNomeSistemaOperativo.ValueType = "".GetType
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style + FontStyle.Regular)
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaNomeSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaNomeSistemaOperativo.HeaderText = My.Resources.Sistema_operativo
        ColonnaNomeSistemaOperativo.Name = Me.NOME_COLONNA_NOME_SISTEMA_OPERATIVO
        ColonnaNomeSistemaOperativo.Visible = True
        ColonnaNomeSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeSistemaOperativo)

        ColonnaVersioneSistemaOperativo.ValueType = "".GetType
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style + FontStyle.Regular)
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaVersioneSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaVersioneSistemaOperativo.HeaderText = My.Resources.Versione
        ColonnaVersioneSistemaOperativo.Name = Me.NOME_COLONNA_VERSIONE_SISTEMA_OPERATIVO
        ColonnaVersioneSistemaOperativo.Visible = True
        ColonnaVersioneSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaVersioneSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaVersioneSistemaOperativo)

        ColonnaServicePackSistemaOperativo.ValueType = "".GetType
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style + FontStyle.Regular)
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaServicePackSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaServicePackSistemaOperativo.HeaderText = My.Resources.Service_Pack
        ColonnaServicePackSistemaOperativo.Name = Me.NOME_COLONNA_SERVICE_PACK_SISTEMA_OPERATIVO
        ColonnaServicePackSistemaOperativo.Visible = True
        ColonnaServicePackSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaServicePackSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaServicePackSistemaOperativo)

        ColonnaLinguaSistemaOperativo.ValueType = "".GetType
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style + FontStyle.Regular)
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Format = ""
        ColonnaLinguaSistemaOperativo.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaLinguaSistemaOperativo.HeaderText = My.Resources.Lingua
        ColonnaLinguaSistemaOperativo.Name = Me.NOME_COLONNA_LINGUA_SISTEMA_OPERATIVO
        ColonnaLinguaSistemaOperativo.Visible = True
        ColonnaLinguaSistemaOperativo.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaLinguaSistemaOperativo.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaLinguaSistemaOperativo)

    End Sub

    ''' <summary>
    ''' Adds one grid row and stores an OggettoSistemaOperativo for that row in its Tag, which the
    ''' drill-down reads later. Cells are located by column Name, so they are filled correctly
    ''' whatever the column order. Nothing is added once closing has started.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSistemiOperativi(ByVal CampoQuantità As Integer, _
                                                    ByVal NomeSistemaOperativo As String, _
                                                    ByVal VersioneSistemaOperativo As String, _
                                                    ByVal ServicePackSistemaOperativo As String, _
                                                    ByVal LinguaSistemaOperativo As String)

        If SwRichiestaChiusuraForm = False Then
            Dim NumeroRigaNuova As Integer

            NumeroRigaNuova = GrigliaDatiVB.Rows.Add()

            Dim OggSistemaOperativo As New OggettoSistemaOperativo(SIDOrganizzazione, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo)
            GrigliaDatiVB.Rows(NumeroRigaNuova).Tag = OggSistemaOperativo

            GrigliaDatiVB(GrigliaDatiVB.Columns(Me.NOME_COLONNA_QUANTITA).Index, NumeroRigaNuova).Value = CampoQuantità
            GrigliaDatiVB(GrigliaDatiVB.Columns(Me.NOME_COLONNA_NOME_SISTEMA_OPERATIVO).Index, NumeroRigaNuova).Value = NomeSistemaOperativo
            GrigliaDatiVB(GrigliaDatiVB.Columns(Me.NOME_COLONNA_VERSIONE_SISTEMA_OPERATIVO).Index, NumeroRigaNuova).Value = VersioneSistemaOperativo
            GrigliaDatiVB(GrigliaDatiVB.Columns(Me.NOME_COLONNA_SERVICE_PACK_SISTEMA_OPERATIVO).Index, NumeroRigaNuova).Value = ServicePackSistemaOperativo
            GrigliaDatiVB(GrigliaDatiVB.Columns(Me.NOME_COLONNA_LINGUA_SISTEMA_OPERATIVO).Index, NumeroRigaNuova).Value = LinguaSistemaOperativo

            ' Columns are resized only for rows up to just past the visible area. Example: with
            ' the first displayed row at 0 and 20 rows shown, rows 0 to 20 trigger a resize and
            ' later rows do not. A single resize after the load covers the rest.
            If NumeroRigaNuova <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Selects the row under the pointer, for any mouse button, so the context menu acts on that
    ''' row. "Show elements" is enabled only when the hit falls on a data row; headers and empty
    ''' space give a RowIndex of -1.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim HitTest As DataGridView.HitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)

        'Per risolvere il problema della perdita di focus
        Me.Select()

        If HitTest.RowIndex >= 0 Then
            GrigliaDatiVB.ClearSelection()
            GrigliaDatiVB(HitTest.ColumnIndex, HitTest.RowIndex).OwningRow.Selected = True
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB(HitTest.ColumnIndex, HitTest.RowIndex)

            MenuStripSistemiOperativiMostraElementi.Enabled = True
        Else
            MenuStripSistemiOperativiMostraElementi.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Opens a hardware list for the selected group. It takes the OggettoSistemaOperativo from the
    ''' first selected row's Tag and asks for confirmation. It then builds Hardware joins and a
    ''' WHERE that matches the organization and all four operating-system fields, passing the text
    ''' values through FormattaStringaPerQuerySQL. It starts a new FormElencoHardwareEreditato350
    ''' with that SQL and the shared progress bar.
    ''' </summary>
    Private Sub MenuStripSistemiOperativiMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSistemiOperativiMostraElementi.Click

        Dim SwDistinct As Boolean = False
        Dim StringaFromSQL As String = ""
        Dim StringaJoinSQL As String = ""
        Dim StringaWhereSQL As String = ""
        Dim TitoloFinestra As String = ""

        Dim OggSistemaOperativo As OggettoSistemaOperativo

        Dim OggettoSP As New StoredProcedures.SP(ConnectionTimeOut_internal)

        If GrigliaDatiVB.SelectedRows.Count > 0 AndAlso GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            OggSistemaOperativo = GrigliaDatiVB.SelectedRows(0).Tag

            ' Answering No leaves without any query or new window.
            Dim SwEsecuzioneConfermataDalClientELunga As MsgBoxResult = MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)

            If SwEsecuzioneConfermataDalClientELunga = MsgBoxResult.Yes Then

                Select Case TipoQueryCorrente
                    Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                        SwDistinct = False

                        StringaFromSQL = " from Hardware"
                        StringaJoinSQL = " inner join Organizzazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & " inner join Postazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' Every one of the four fields is matched, including empty ones, so a
                        ' group with an empty service pack only matches records whose service pack
                        ' is also empty.
                        StringaWhereSQL = " where Hardware.SIDOrganizzazione = '" & OggSistemaOperativo.SIDOrganizzazione.ToString & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.NomeSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.NomeSistemaOperativo) & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.VersioneSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.VersioneSistemaOperativo) & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.ServicePackSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.ServicePackSistemaOperativo) & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.LinguaSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.LinguaSistemaOperativo) & "'"

                        If SwIncludiScarico = False Then
                            StringaWhereSQL = StringaWhereSQL & "   and Postazioni.SIDPostazione <> '" & ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If

                        ' This text comes after the conditions already built, so it must be empty
                        ' or start with a conjunction such as " and".
                        StringaWhereSQL = StringaWhereSQL & StringaWhereSQLMostraElementi

                        Windows.Forms.Application.DoEvents()
                        ' The wait cursor is set on the main MDI window and restored only after
                        ' the hardware form's load call returns.
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        Dim FormElencoHardware As New FormElencoHardwareEreditato350
                        FormElencoHardware.MdiParent = FinestraMDIMain_global

                        ' The title is built from name and version, plus service pack and language
                        ' when present. With name N, version V, service pack SP1 and an empty
                        ' language, the suffix is "N V (SP1)". With an empty service pack and
                        ' language L it is "N V (L)", and with both present it is "N V (SP1, L)".
                        TitoloFinestra = My.Resources.Elenco_sistemi_per_sistema_operativo + " " + OggSistemaOperativo.NomeSistemaOperativo + " " + OggSistemaOperativo.VersioneSistemaOperativo
                        If OggSistemaOperativo.ServicePackSistemaOperativo <> "" Then
                            TitoloFinestra = TitoloFinestra + " (" + OggSistemaOperativo.ServicePackSistemaOperativo
                            If OggSistemaOperativo.LinguaSistemaOperativo <> "" Then
                                TitoloFinestra = TitoloFinestra + ", " + OggSistemaOperativo.LinguaSistemaOperativo + ")"
                            Else
                                TitoloFinestra = TitoloFinestra + ")"
                            End If
                        ElseIf OggSistemaOperativo.LinguaSistemaOperativo <> "" Then
                            TitoloFinestra = TitoloFinestra + " (" + OggSistemaOperativo.LinguaSistemaOperativo + ")"
                        End If

                        ' The hardware load starts only when ShowNoDialogConDati returns True;
                        ' after False the new window receives no data from this call.
                        If FormElencoHardware.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase_internal, SwDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, Me.ProgressBarCaricamentoDati, TitoloFinestra, FinestraMDIMain_global.Asset1, False) = True Then
                            System.Windows.Forms.Application.DoEvents()
                            FormElencoHardware.Focus()
                            FormElencoHardware.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default
                    Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                        ' DISTINCT is requested here because the extra join to the enterprise
                        ' grouping table can return the same hardware row more than once.
                        SwDistinct = True

                        StringaFromSQL = " from Hardware"
                        StringaJoinSQL = " inner join Organizzazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & " inner join Postazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        ' This join restricts the list to hardware that appears in the enterprise
                        ' grouping table for the same organization.
                        StringaJoinSQL = StringaJoinSQL & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                        StringaWhereSQL = " where Hardware.SIDOrganizzazione = '" & OggSistemaOperativo.SIDOrganizzazione.ToString & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.NomeSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.NomeSistemaOperativo) & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.VersioneSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.VersioneSistemaOperativo) & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.ServicePackSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.ServicePackSistemaOperativo) & "'"
                        StringaWhereSQL = StringaWhereSQL & "   and Hardware.LinguaSistemaOperativo = '" & OggettoSP.FormattaStringaPerQuerySQL(OggSistemaOperativo.LinguaSistemaOperativo) & "'"

                        If SwIncludiScarico = False Then
                            StringaWhereSQL = StringaWhereSQL & "   and Postazioni.SIDPostazione <> '" & ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If

                        StringaWhereSQL = StringaWhereSQL & StringaWhereSQLMostraElementi

                        Windows.Forms.Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        Dim FormElencoHardware As New FormElencoHardwareEreditato350
                        FormElencoHardware.MdiParent = FinestraMDIMain_global

                        TitoloFinestra = My.Resources.Elenco_sistemi_per_sistema_operativo + " " + OggSistemaOperativo.NomeSistemaOperativo + " " + OggSistemaOperativo.VersioneSistemaOperativo
                        If OggSistemaOperativo.ServicePackSistemaOperativo <> "" Then
                            TitoloFinestra = TitoloFinestra + " (" + OggSistemaOperativo.ServicePackSistemaOperativo
                            If OggSistemaOperativo.LinguaSistemaOperativo <> "" Then
                                TitoloFinestra = TitoloFinestra + ", " + OggSistemaOperativo.LinguaSistemaOperativo + ")"
                            Else
                                TitoloFinestra = TitoloFinestra + ")"
                            End If
                        ElseIf OggSistemaOperativo.LinguaSistemaOperativo <> "" Then
                            TitoloFinestra = TitoloFinestra + " (" + OggSistemaOperativo.LinguaSistemaOperativo + ")"
                        End If

                        If FormElencoHardware.ShowNoDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut_internal, VersioneDataBase_internal, SwDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, Me.ProgressBarCaricamentoDati, TitoloFinestra, FinestraMDIMain_global.Asset1, False) = True Then
                            System.Windows.Forms.Application.DoEvents()
                            FormElencoHardware.Focus()
                            FormElencoHardware.CaricaTabellaHardwareAsincrona()
                        End If
                        FinestraMDIMain_global.Cursor = Cursors.Default

                    ' Other query types do nothing after the confirmation.
                    Case Else

                End Select
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reloads the grid using the SQL fragments stored by ShowNoDialogConDati. A click during a
    ''' load only shows the busy message.
    ''' </summary>
    Private Sub MenuStripSistemiOperativiAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSistemiOperativiAggiorna.Click

        CaricaTabellaSistemiOperativiAsincrona()

    End Sub

    Private Sub FormSoftwareElencoSistemiOperativiEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the localized window title and menu texts; a later load replaces the title with
    ''' progress text and then with the final title.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_sistemi_operativi
        MenuStripSistemiOperativiMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripSistemiOperativiAggiorna.Text = My.Resources.Aggiorna
    End Sub

End Class

Option Strict Off
Option Explicit On

Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura
Imports LanleRix.Forms

''' <summary>
''' The methods share state through the fields ending in _internal, the grid GrigliaDatiVB and the
''' private fields below. SwCaricamentoGrigliaDatiInEsecuzione_internal acts as the lock that allows
''' only one load at a time on this form.
''' </summary>
Public Class FormAmministratoriElencoAmministratoriLocaliEreditato350
    Inherits LanleRix.FormMDIChildGenerico

    ''' <summary>
    ''' Guards InizializzaControllo so that the helper objects and the configuration are created
    ''' once per form, however many times ShowNoDialogConDati is called.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Stored-procedure helper created in InizializzaControllo and used to read the configuration;
    ''' several methods below declare a local SP with the same name and use that instead.
    ''' </summary>
    Private LogiXSP As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Icon set whose ImageListDinamica supplies the images for the user-name cells; the loader
    ''' replaces it with a new instance at the start of each load.
    ''' </summary>
    Private Icone As LanleRix.IconeHardware.Icone
    ''' <summary>
    ''' Common-modules helper created once in InizializzaControllo; the save and send handlers build
    ''' their own local instances.
    ''' </summary>
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Starts as DEMO and is replaced by the configuration read from the database the first time
    ''' InizializzaControllo runs.
    ''' </summary>
    Private ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.DEMO

    ''' <summary>
    ''' Base title given by the caller. The loader appends the loaded-row count to it, the save
    ''' routine receives it twice, and the mail subject includes it.
    ''' </summary>
    Private TitoloFinestra As String = ""

    ''' <summary>
    ''' Column names used as lookup keys: AggiungiTestataTabellaAmministratoriLocali assigns them
    ''' and AggiungiRigaTabellaAmministratoriLocali finds the columns by them, so the two must stay
    ''' in step.
    ''' </summary>
    Private NOME_COLONNA_QUANTITA As String = "Quantità"
    Private NOME_COLONNA_NOME_DOMINIO As String = "NomeDominio"
    Private NOME_COLONNA_NOME_UTENTE As String = "NomeUtente"

    ''' <summary>
    ''' Column objects are created once with the form and re-added on every load after
    ''' Columns.Clear; AggiungiTestataTabellaAmministratoriLocali reapplies their settings each
    ''' time.
    ''' </summary>
    Private ColonnaQuantitàUtenti As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    Private ColonnaNomeDominio As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn()
    ''' <summary>
    ''' The user-name column uses an image-and-text cell so that each user can show an icon for its
    ''' administrator type.
    ''' </summary>
    Private ColonnaNomeUtente As ImageControls.DataGridViewImageAndTextColumn = New ImageControls.DataGridViewImageAndTextColumn()

    ''' <summary>
    ''' Object for the row being loaded. The loader sets it just before calling
    ''' AggiungiRigaTabellaAmministratoriLocali, which reads it for the row Tag and the icon, so it
    ''' must be assigned first.
    ''' </summary>
    Private OggettoAmministratoreLocaleCorrente As OggettoHardwareAmministratoreLocale

    ''' <summary>
    ''' Distinct flag from the caller; it is only stored and forwarded to the save routine and plays
    ''' no part in building the SQL here.
    ''' </summary>
    Private SwSelectWithDistinct As Boolean = False
    ''' <summary>
    ''' Count and main SELECT statements. Each load overwrites their start in
    ''' CaricaStringaSQLTabellaComponentiAmministratoriLocali and then appends the other clauses, so
    ''' after a load they hold the complete statements that the send handler exports.
    ''' </summary>
    Private StringaCountSQL As String = ""
    Private StringaQuerySQL As String = ""
    ''' <summary>
    ''' Caller-supplied fragments stored by ShowNoDialogConDati and joined by plain concatenation
    ''' with no separator, so each must carry its own leading space and keyword.
    ''' </summary>
    Private StringaFromSQL As String = ""
    Private StringaJoinSQL As String = ""
    Private StringaWhereSQL As String = ""
    ''' <summary>
    ''' Set for each query type by CaricaStringaSQLTabellaComponentiAmministratoriLocali and
    ''' appended only to the main statement, never to the count.
    ''' </summary>
    Private StringaGroupBySQL As String = ""
    Private StringaOrderSQL As String = ""

    ''' <summary>
    ''' Extra fragments for the drill-down hardware list. The WHERE part is appended after the menu
    ''' handler's own conditions, so it must begin with a connector such as and.
    ''' </summary>
    Private StringaFromSQLMostraElementi As String = ""
    Private StringaJoinSQLMostraElementi As String = ""
    Private StringaWhereSQLMostraElementi As String = ""

    ''' <summary>
    ''' When False, the drill-down excludes hardware whose SIDPostazione equals
    ''' ModuloInizio.GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Private SwIncludiScarico As Boolean
    ''' <summary>
    ''' Stored and forwarded to the save and send routines; the drill-down handler uses its own
    ''' local flag with the same name.
    ''' </summary>
    Private SwIsHardware As Boolean
    ''' <summary>
    ''' Organization and hardware identifiers placed in every row object and forwarded to the save
    ''' and send routines.
    ''' </summary>
    Private SIDOrganizzazioneCorrente As Guid
    Private SIDHardwareCorrente As Guid

    ''' <summary>
    ''' Set by EseguiClosing. The loader and AggiungiRigaTabellaAmministratoriLocali check it after
    ''' pumping events, because a close request can arrive during DoEvents and the grid must not be
    ''' filled after that.
    ''' </summary>
    Private SwRichiestaChiusuraForm As Boolean = False
    ''' <summary>
    ''' Progress bar owned by the caller and shared. ShowNoDialogConDati stores the reference, the
    ''' loader drives it and EseguiClosing resets it, so closing assumes ShowNoDialogConDati has
    ''' already assigned it.
    ''' </summary>
    Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' Maximum taken from the count query. The loader keeps it so that it can restore the value on
    ''' each row if another form using the same bar has changed it.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0

    ''' <summary>
    ''' Selects which SELECT, GROUP BY and ORDER BY set is built, and which query constant and
    ''' drill-down joins are used. Values other than QueryStandard and QueryServiziEnterprise match
    ''' no case anywhere.
    ''' </summary>
    Private TipoQueryCorrente As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi

    ''' <summary>
    ''' The body runs once per form: it stores the connection settings in the inherited fields,
    ''' creates the helpers and loads the tenant configuration. Later calls return at once even if
    ''' the server or database differ; ShowNoDialogConDati overwrites the connection fields itself.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True
            ' The query kind stays ELENCO_AMMINISTRATORI_LOCALI here; the enterprise constant is
            ' chosen only when saving or sending, based on TipoQueryCorrente.
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            Icone = New LanleRix.IconeHardware.Icone
            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' Carica le impostazioni rentador di funzionamento dell'applicazione corrente
            ' su uno specifico tenant
            ConfigurazioneLanleRix = LogiXSP.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
    End Sub

    ''' <summary>
    ''' Stores the query fragments and context, then shows the form without loading any data; the
    ''' caller must run CaricaTabellaAmministratoriLocaliAsincrona afterwards. Returns True when the
    ''' form was shown, or False after a message when a load is already running. Parameters named
    ''' like fields are written through Me. because inside this function they hide those fields.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi, _
                                        ByVal Server As String, _
                                        ByVal DataBase As String, _
                                        ByVal ConnTimeOut As Short, _
                                        ByVal SwSelectWithDistinct As Boolean, _
                                        ByVal StringaFrom As String, _
                                        ByVal StringaJoin As String, _
                                        ByVal StringaWhere As String, _
                                        ByRef ProgressBarCaricamento As System.Windows.Forms.ProgressBar, _
                                        ByVal Titolo As String, _
                                        ByVal IncludiScarico As Boolean, _
                                        ByVal IsHardware As Boolean, _
                                        ByVal StringaFromSQLMostraElementi As String, _
                                        ByVal StringaJoinSQLMostraElementi As String, _
                                        ByVal StringaWhereSQLMostraElementi As String, _
                                        ByVal OrganizzazioneCorrente As Guid, _
                                        ByVal HardwareCorrente As Guid) As Boolean

        ' Initialization runs before the busy check, so the helpers exist even when False is
        ' returned.
        InizializzaControllo(Server, DataBase, ConnTimeOut)

        ' Refused while a load is running: the loader pumps events with DoEvents and keeps reading
        ' these fields, so replacing them mid-load would mix two queries in one grid.
        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            TipoQueryCorrente = TipoQuery
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' This local SP hides the field. It is used only to read the database version, which
            ' is later passed to the drill-down list and to the save and send routines.
            Dim LogiXSP As LanleRix.StoredProcedures.SP = New SP(ConnectionTimeOut_internal)
            VersioneDataBase_internal = LogiXSP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            Me.SwSelectWithDistinct = SwSelectWithDistinct
            StringaFromSQL = StringaFrom
            StringaJoinSQL = StringaJoin
            StringaWhereSQL = StringaWhere
            SwQuerySQLCollegata_internal = True
            Me.SwIncludiScarico = IncludiScarico
            Me.SwIsHardware = IsHardware
            SIDOrganizzazioneCorrente = OrganizzazioneCorrente
            SIDHardwareCorrente = HardwareCorrente
            Me.StringaFromSQLMostraElementi = StringaFromSQLMostraElementi
            Me.StringaJoinSQLMostraElementi = StringaJoinSQLMostraElementi
            Me.StringaWhereSQLMostraElementi = StringaWhereSQLMostraElementi
            ' Only the reference is kept; the bar stays on the caller's form and is updated from
            ' this one.
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra = Titolo
            ' Show only displays the form; no query runs until the loader is called.
            Me.Show()

            Return True
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Variant entry point that takes complete count and query statements instead of fragments. It
    ''' runs the count query itself to size the progress bar before showing the form. Returns False
    ''' after a message if the busy check, the connection or the count fails, and True once the form
    ''' is shown.
    ''' </summary>
    Public Function OLD_ShowNoDialogConDati(ByVal TipoQuery As LanleRix.StoredProcedures.TipoQueryHardwareSoftwareServizi, _
                                            ByVal Server As String, _
                                            ByVal DataBase As String, _
                                            ByVal ConnTimeOut As Short, _
                                            ByVal StringaCount As String, _
                                            ByVal StringaQuery As String, _
                                            ByVal ProgressBarCaricamento As System.Windows.Forms.ProgressBar, _
                                            ByVal Titolo As String, _
                                            ByVal IncludiScarico As Boolean, _
                                            ByVal IsHardware As Boolean, _
                                            ByVal StringaWhereSQLMostraElementi As String, _
                                            ByVal OrganizzazioneCorrente As Guid, _
                                            ByVal HardwareCorrente As Guid) As Boolean
        Dim NumeroElementiDaCaricare As Long
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim SwError As Boolean
        Dim SwConnectionError As Boolean
        Dim MessaggioErrore As String = ""
        Dim RisultatoAsincrono As System.IAsyncResult
        Dim LogiXSP As SP

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            TipoQueryCorrente = TipoQuery
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
            VersioneDataBase_internal = LogiXSP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)
            StringaCountSQL = StringaCount
            StringaQuerySQL = StringaQuery
            SwQuerySQLCollegata_internal = True
            Me.SwIncludiScarico = IncludiScarico
            Me.SwIsHardware = IsHardware
            SIDOrganizzazioneCorrente = OrganizzazioneCorrente
            SIDHardwareCorrente = HardwareCorrente
            Me.StringaWhereSQLMostraElementi = StringaWhereSQLMostraElementi
            ProgressBarCaricamentoDati = ProgressBarCaricamento
            TitoloFinestra = Titolo

            ' Apertura della connessione
            SqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                SqlConnection.Open()
            Catch ex As Exception
                SwConnectionError = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwConnectionError Then
                ' Prima query per contare quanti elementi andrà a caricare il form
                ' per poter impostare in maniera corretta la proprietà Maximum
                ' della ProgressBarCaricamentoDati
                SqlCommand = New SqlClient.SqlCommand(StringaCountSQL, SqlConnection)
                Try
                    RisultatoAsincrono = SqlCommand.BeginExecuteReader
                Catch ex As Exception
                    SwConnectionError = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwConnectionError Then
                    ' Busy-waits for the asynchronous count while DoEvents keeps the window
                    ' repainting and responding.
                    While (Not RisultatoAsincrono.IsCompleted)
                        Windows.Forms.Application.DoEvents()
                    End While

                    Try
                        SqlDataReader = SqlCommand.EndExecuteReader(RisultatoAsincrono)
                    Catch ex As Exception
                        SwError = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Not SwError Then
                        ' The count is read as Int32 from the first column of the single result
                        ' row and becomes the bar's Maximum; with no row, the maximum becomes 0
                        ' and the form is still shown.
                        With SqlDataReader
                            If .HasRows Then
                                .Read()
                                NumeroElementiDaCaricare = .GetInt32(0)
                                ProgressBarCaricamento.Maximum = NumeroElementiDaCaricare
                                ProgressBarMaximumSalvato = NumeroElementiDaCaricare
                            Else
                                NumeroElementiDaCaricare = 0
                                ProgressBarCaricamento.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            .Close()
                        End With
                    End If
                End If

                SqlConnection.Close()
            End If

            ' The form is shown only when both the connection and the count succeeded.
            If Not SwError AndAlso Not SwConnectionError Then
                Me.Show()
                Return True
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Return False
            End If
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs at load. It tags the form with its MDI child kind, records the initial sizes for later
    ''' resizing, attaches the administrators context menu, and empties the grid so that
    ''' AggiungiTestataTabellaAmministratoriLocali can rebuild the columns.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        Me.Tag = LanleRix.TipoMDIChild.ELENCO_AMMINISTRATORI_LOCALI

        ' Ridimensionamento dei controlli in base alla dimensione iniziale 
        ' del form (per tenerne conto in fase di ridimensionamento)
        CalcolaDimensioniInizialiFinestra()

        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripAmministratoriLocali
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True
    End Sub

    ''' <summary>
    ''' Raises the close flag, then resets and hides the shared progress bar. When the loader sees
    ''' the flag, it stops adding rows and leaves the bar, the grid and the title alone.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        ' Closing is usually delivered during one of the loader's DoEvents calls, so the loader
        ' sees this flag on its next check and stops there.
        SwRichiestaChiusuraForm = True
        ProgressBarCaricamentoDati.Value = 0
        ProgressBarCaricamentoDati.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the leading SELECT part of the count and main statements, plus GROUP BY and ORDER BY,
    ''' for the current query type. It assigns rather than appends, so each load starts from fresh
    ''' strings. The main query's column order must match the index order the loader reads: count,
    ''' domain, user, automatic update, then global, local, authorized global, authorized local,
    ''' disapproved and authorized.
    ''' </summary>
    Public Sub CaricaStringaSQLTabellaComponentiAmministratoriLocali()
        ' Carica le stringhe SQL per le query per riempire
        ' la tabella principale dei dati
        Select Case TipoQueryCorrente
            Case TipoQueryHardwareSoftwareServizi.QueryStandard
                ' Counts distinct domain-plus-user values. The main query also groups by the
                ' flags, which depend on SIDHardware, so it can return more rows than this count.
                ' For example, one user who is local admin on some hardware and not on other
                ' hardware gives one counted value but two rows.
                StringaCountSQL = "select count(distinct HardwareAmministratoriLocali.NomeDominio + HardwareAmministratoriLocali.NomeUtente) as QuantitàAmministratori"

                ' Every non-aggregate expression selected here is repeated in StringaGroupBySQL;
                ' SQL Server rejects a query whose selected expression is missing from the GROUP
                ' BY, so any edit must be made in both places.
                StringaQuerySQL = "select count(*) as QuantitàAmministratoreLocale,"
                StringaQuerySQL += "   HardwareAmministratoriLocali.NomeDominio as NomeDominio,"
                StringaQuerySQL += "   HardwareAmministratoriLocali.NomeUtente as NomeUtente,"
                StringaQuerySQL += "   HardwareAmministratoriLocali.AggiornamentoAutomatico as AggiornamentoAutomatico,"
                ' The loader reads these function results with GetBoolean, which requires bit
                ' values, so each dbo.FN function must keep returning bit.
                StringaQuerySQL += "   dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsGlobalAdmin,"
                StringaQuerySQL += "   dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsLocalAdmin,"
                StringaQuerySQL += "   dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedGlobalAdmin,"
                StringaQuerySQL += "   dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedLocalAdmin,"
                StringaQuerySQL += "   dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsLocallyDisapprovedAdmin,"
                StringaQuerySQL += "   dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) as IsAuthorizedAdmin"

                StringaGroupBySQL = " group by HardwareAmministratoriLocali.NomeDominio,"
                StringaGroupBySQL += "   HardwareAmministratoriLocali.NomeUtente,"
                StringaGroupBySQL += "   HardwareAmministratoriLocali.AggiornamentoAutomatico,"
                StringaGroupBySQL += "   dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente),"
                StringaGroupBySQL += "   dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente),"
                StringaGroupBySQL += "   dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente),"
                StringaGroupBySQL += "   dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente),"
                StringaGroupBySQL += "   dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente),"
                StringaGroupBySQL += "   dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente)"

                ' Sorting by domain and then user keeps the rows of one account together, even
                ' when they differ only in flags.
                StringaOrderSQL = " order by HardwareAmministratoriLocali.NomeDominio,"
                StringaOrderSQL += "   HardwareAmministratoriLocali.NomeUtente"

            ' Enterprise variant: the column names are unqualified and the GROUP BY uses the alias
            ' QueryMediana, so the caller's FROM fragment must supply a source with that alias
            ' that exposes these columns.
            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ' Here the count is a plain count(*) over the caller's source rather than a
                ' distinct count.
                StringaCountSQL = "select count(*) as QuantitàAmministratori"

                StringaQuerySQL = "select count(*), NomeDominio, NomeUtente, AggiornamentoAutomatico, IsGlobalAdmin, IsLocalAdmin, IsAuthorizedGlobalAdmin,"
                StringaQuerySQL += "  IsAuthorizedLocalAdmin, IsDisapprovedAdmin, IsAuthorizedAdmin"

                StringaGroupBySQL = " group by QueryMediana.NomeDominio, QueryMediana.NomeUtente, QueryMediana.AggiornamentoAutomatico, QueryMediana.IsGlobalAdmin, QueryMediana.IsLocalAdmin, QueryMediana.IsAuthorizedGlobalAdmin,"
                StringaGroupBySQL += "   QueryMediana.IsAuthorizedLocalAdmin, QueryMediana.IsDisapprovedAdmin, QueryMediana.IsAuthorizedAdmin"

                StringaOrderSQL = " order by QueryMediana.NomeDominio, QueryMediana.NomeUtente"
        End Select
    End Sub

    ''' <summary>
    ''' Runs the whole load. It builds the statements, sizes the progress bar with a count query,
    ''' then runs the main query and adds one grid row per result row, pumping UI events so the
    ''' window stays usable and can be closed. Errors from opening the connection or ending a
    ''' command are collected in MessaggioErrore and shown once at the end; failures when starting a
    ''' command are shown at once.
    ''' </summary>
    Public Sub CaricaTabellaAmministratoriLocaliAsincrona()
        ' Carica il risultato della query passata
        ' al controllo nella griglia
        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim SwConnectionError As Boolean
        Dim NumeroElementiDaCaricare As Integer = 0
        Dim IDSistema As Long
        Dim NomeDominio As String = ""
        Dim NomeUtente As String = ""
        Dim SwAggiornamentoAutomatico As Boolean
        Dim IsGlobalAdmin As Boolean
        Dim IsLocalAdmin As Boolean
        Dim IsAuthorizedGlobalAdmin As Boolean
        Dim IsAuthorizedLocalAdmin As Boolean
        Dim IsDisapprovedAdmin As Boolean
        Dim IsAuthorizedAdmin As Boolean
        Dim Indice As Integer
        Dim IndiceCampo As Integer
        Dim LogiXSP As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim RisultatoAsincrono As System.IAsyncResult
        Dim Cronometro As New Stopwatch
        Dim TempoTrascorso As String = ""
        Dim MessaggioErrore As String = ""

        If Not SwCaricamentoGrigliaDatiInEsecuzione_internal Then
            ' Set before any DoEvents, so that a refresh or a ShowNoDialogConDati call arriving
            ' during the load is refused.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Visualizzazione delle icone associate con
            ' i tipi degli elementi caricabili nella griglia
            Icone = New LanleRix.IconeHardware.Icone

            ' Pulisce la tabella per togliere eventuali righe precedenti ancora visibili
            GrigliaDatiVB.Rows.Clear()

            ' Acquisizione delle stringhe SQL per le query per riempire
            ' la tabella principale dei dati
            CaricaStringaSQLTabellaComponentiAmministratoriLocali()

            ' Imposta il titolo delle colonne della tabella
            AggiungiTestataTabellaAmministratoriLocali()

            ' The FROM, JOIN and WHERE fragments follow the SELECT part; only the main statement
            ' gets GROUP BY and ORDER BY. Because both strings were just reassigned, a second
            ' refresh does not append the fragments twice.
            StringaCountSQL += StringaFromSQL + StringaJoinSQL + StringaWhereSQL
            StringaQuerySQL += StringaFromSQL + StringaJoinSQL + StringaWhereSQL + StringaGroupBySQL + StringaOrderSQL

            ' Apertura della connessione
            SqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            Try
                SqlConnection.Open()
            Catch ex As Exception
                SwConnectionError = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwConnectionError Then
                ' Prima query per contare quanti elementi andrà a caricare il form
                ' per poter impostare in maniera corretta la proprietà Maximum
                ' della ProgressBarCaricamentoDati
                SqlCommand = New SqlClient.SqlCommand(StringaCountSQL, SqlConnection)
                Try
                    RisultatoAsincrono = SqlCommand.BeginExecuteReader
                Catch ex As Exception
                    SwConnectionError = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwConnectionError Then
                    While (Not RisultatoAsincrono.IsCompleted)
                        Windows.Forms.Application.DoEvents()
                    End While

                    Try
                        SqlDataReader = SqlCommand.EndExecuteReader(RisultatoAsincrono)
                    Catch ex As Exception
                        SwConnectionError = True
                        MessaggioErrore = ex.Message
                    End Try

                    If Not SwConnectionError Then
                        With SqlDataReader
                            If .HasRows Then
                                .Read()
                                NumeroElementiDaCaricare = .GetInt32(0)
                                ProgressBarCaricamentoDati.Maximum = NumeroElementiDaCaricare
                                ProgressBarMaximumSalvato = NumeroElementiDaCaricare
                            Else
                                ' An empty count result is treated like a failure. The main query
                                ' is skipped and no message appears, since MessaggioErrore stays
                                ' empty; the title then reports 0 elements.
                                SwConnectionError = True
                                NumeroElementiDaCaricare = 0
                                ProgressBarCaricamentoDati.Maximum = 0
                                ProgressBarMaximumSalvato = 0
                            End If
                            .Close()
                        End With
                    End If
                End If

                If Not SwConnectionError Then
                    SqlCommand = New SqlClient.SqlCommand(StringaQuerySQL, SqlConnection)
                    ' CommandTimeout 0 removes the client-side time limit, so this query waits as
                    ' long as the server needs; the wait loop below ends early only on a close
                    ' request.
                    SqlCommand.CommandTimeout = 0
                    Try
                        RisultatoAsincrono = SqlCommand.BeginExecuteReader
                    Catch ex As Exception
                        SwConnectionError = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not SwConnectionError Then
                        ' Lets pending paint and input messages run right after the query starts
                        ' and before the title changes.
                        Windows.Forms.Application.DoEvents()
                        ' Può richiedere molto tempo. Visualizza a barra del titolo del form "in elaborazione"
                        Me.Text = My.Resources.Elenco_amministratori_locali + " - " + My.Resources.Caricamento_in_corso
                        Cronometro.Start()
                        ' Busy-waits for the query or for a close request. The title update and
                        ' DoEvents run only on iterations where the elapsed milliseconds are an
                        ' exact multiple of 500, for example at 1000 or 1500 ms but not at 1499.
                        While (Not RisultatoAsincrono.IsCompleted And Not SwRichiestaChiusuraForm)
                            If (Cronometro.ElapsedMilliseconds Mod 500) = 0 Then
                                ' Aggiorna la barra del titolo ogni 500 millisecondi
                                TempoTrascorso = Microsoft.VisualBasic.Right("00" + CStr(Cronometro.Elapsed.Minutes), 2)
                                TempoTrascorso += ":"
                                TempoTrascorso += Microsoft.VisualBasic.Right("00" + CStr(Cronometro.Elapsed.Seconds), 2)
                                Me.Text = My.Resources.Elenco_amministratori_locali + " - " + My.Resources.Caricamento_in_corso + " (" + TempoTrascorso + ")"
                                Windows.Forms.Application.DoEvents()
                            End If
                        End While

                        ' After a close request, EndExecuteReader is not called; the connection is
                        ' closed below without reading the result.
                        If Not SwRichiestaChiusuraForm Then
                            Try
                                SqlDataReader = SqlCommand.EndExecuteReader(RisultatoAsincrono)
                            Catch ex As Exception
                                SwConnectionError = True
                                MessaggioErrore = ex.Message
                            End Try

                            If Not SwConnectionError Then
                                With SqlDataReader
                                    ' With no rows, the grid stays empty and Indice stays 0 for
                                    ' the final title.
                                    If .HasRows Then
                                        Indice = 0
                                        ProgressBarCaricamentoDati.Value = Indice
                                        ProgressBarCaricamentoDati.Visible = True

                                        Try
                                            While .Read()
                                                If Not SwRichiestaChiusuraForm Then
                                                    ' Si fa ricevere eventi, ad esempio il click
                                                    ' dell'utente per la richiesta di chiusura della
                                                    ' finestra che è sospesa per consentire il 
                                                    ' caricamento dell'elenco
                                                    If Indice Mod 30 = 0 Then
                                                        Windows.Forms.Application.DoEvents()
                                                    End If

                                                    ' The same bar is handed to the hardware list opened
                                                    ' by MenuStripMostraElementi, which can change its
                                                    ' Maximum during the DoEvents above, so the saved
                                                    ' value is restored here. The check skips this step
                                                    ' when DoEvents has delivered a close request,
                                                    ' because EseguiClosing has just reset the bar.
                                                    If Not SwRichiestaChiusuraForm Then
                                                        ProgressBarCaricamentoDati.Maximum = ProgressBarMaximumSalvato
                                                        ProgressBarCaricamentoDati.Visible = True
                                                    End If

                                                    ' Fields are read by position, so their order must
                                                    ' match the SELECT lists. The first column is the
                                                    ' group's count(*); it is kept in IDSistema and
                                                    ' shown as the quantity. GetString throws on a NULL
                                                    ' domain or user, and the Try around the loop then
                                                    ' shows the message and ends the loop.
                                                    IndiceCampo = 0
                                                    IDSistema = .GetInt32(IndiceCampo)
                                                    IndiceCampo += 1
                                                    NomeDominio = Trim(.GetString(IndiceCampo))
                                                    IndiceCampo += 1
                                                    NomeUtente = Trim(.GetString(IndiceCampo))
                                                    IndiceCampo += 1
                                                    SwAggiornamentoAutomatico = .GetBoolean(IndiceCampo)
                                                    IndiceCampo += 1
                                                    IsGlobalAdmin = .GetBoolean(IndiceCampo)
                                                    IndiceCampo += 1
                                                    IsLocalAdmin = .GetBoolean(IndiceCampo)
                                                    IndiceCampo += 1
                                                    IsAuthorizedGlobalAdmin = .GetBoolean(IndiceCampo)
                                                    IndiceCampo += 1
                                                    IsAuthorizedLocalAdmin = .GetBoolean(IndiceCampo)
                                                    IndiceCampo += 1
                                                    IsDisapprovedAdmin = .GetBoolean(IndiceCampo)
                                                    IndiceCampo += 1
                                                    IsAuthorizedAdmin = .GetBoolean(IndiceCampo)

                                                    ' Built before
                                                    ' AggiungiRigaTabellaAmministratoriLocali, which
                                                    ' reads it from the field. The constructor's
                                                    ' argument order differs from the column order:
                                                    ' IsDisapprovedAdmin comes sixth, right after the
                                                    ' automatic-update flag.
                                                    OggettoAmministratoreLocaleCorrente = New LanleRix.StoredProcedures.OggettoHardwareAmministratoreLocale(SIDOrganizzazioneCorrente, SIDHardwareCorrente, NomeDominio, NomeUtente, SwAggiornamentoAutomatico, IsDisapprovedAdmin, IsGlobalAdmin, IsLocalAdmin, IsAuthorizedGlobalAdmin, IsAuthorizedLocalAdmin, IsAuthorizedAdmin)
                                                    AggiungiRigaTabellaAmministratoriLocali(IDSistema, NomeDominio, NomeUtente)

                                                    Indice += 1
                                                    ' ProgressBar.Value may not exceed Maximum, and the
                                                    ' grouped rows can outnumber the count. Past the
                                                    ' maximum, the bar and title stop advancing while
                                                    ' rows are still added: with a count of 100 and 103
                                                    ' rows, Value stops at 100.
                                                    If Not SwRichiestaChiusuraForm AndAlso Indice <= ProgressBarCaricamentoDati.Maximum Then
                                                        ProgressBarCaricamentoDati.Value = Indice
                                                        TempoTrascorso = Microsoft.VisualBasic.Right("00" + CStr(Cronometro.Elapsed.Minutes), 2)
                                                        TempoTrascorso += ":"
                                                        TempoTrascorso += Microsoft.VisualBasic.Right("00" + CStr(Cronometro.Elapsed.Seconds), 2)
                                                        Me.Text = My.Resources.Elenco_amministratori_locali + " - " + My.Resources.Caricamento_in_corso + " (" + TempoTrascorso + ")"
                                                    End If
                                                End If
                                            End While
                                        Catch ex As Exception
                                            ' A read error ends the row loop; the rows added so
                                            ' far stay in the grid, and the reader is still closed
                                            ' below.
                                            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End Try
                                    End If

                                    .Close()
                                End With
                            End If
                        End If
                    End If
                End If

                ' Reached whenever the connection opened, whether or not the queries succeeded.
                SqlConnection.Close()

                ' After a close request, the grid, title and shared bar are left alone. Otherwise
                ' the title becomes TitoloFinestra followed by the number of rows added and the
                ' lower-cased Elementi resource, for example "(42 " plus that text.
                If Not SwRichiestaChiusuraForm Then
                    GrigliaDatiVB.AutoResizeColumns()
                    Me.Text = TitoloFinestra + " (" + CStr(Indice) + " " + My.Resources.Elementi.ToLower + ")"
                    ProgressBarCaricamentoDati.Visible = False
                End If
                Cronometro.Stop()
            End If

            ' Errors from opening the connection or ending a command are shown here, once, after
            ' the connection has been closed.
            If MessaggioErrore <> "" Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Cleared on every path that reaches here, failures included, so the form can be
            ' refreshed or reloaded.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the quantity, domain and user columns, in that order, from the reused column
    ''' objects. Clearing first matters: the grid rejects a column object that already belongs to
    ''' it.
    ''' </summary>
    Public Sub AggiungiTestataTabellaAmministratoriLocali()
        ' Crea e imposta la prima colonna per le quantità
        GrigliaDatiVB.Columns.Clear()
        ColonnaQuantitàUtenti.ValueType = New Integer().GetType
        ' Or-ing with FontStyle.Regular, which is zero, keeps the grid's own style, so each column
        ' uses the grid font unchanged.
        ColonnaQuantitàUtenti.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' The format "#,##0" groups thousands and shows no decimals: 1234 appears as 1,234, with
        ' the current culture's group separator.
        ColonnaQuantitàUtenti.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantitàUtenti.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantitàUtenti.HeaderText = My.Resources.Quantità
        ColonnaQuantitàUtenti.Name = NOME_COLONNA_QUANTITA
        ColonnaQuantitàUtenti.Visible = True
        ColonnaQuantitàUtenti.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaQuantitàUtenti.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantitàUtenti)

        ' Crea e imposta la colonna per il nome del dominio
        ColonnaNomeDominio.ValueType = "".GetType
        ColonnaNomeDominio.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeDominio.DefaultCellStyle.Format = ""
        ColonnaNomeDominio.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeDominio.HeaderText = My.Resources.Dominio
        ColonnaNomeDominio.Name = NOME_COLONNA_NOME_DOMINIO
        ColonnaNomeDominio.Visible = True
        ColonnaNomeDominio.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeDominio.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeDominio)

        ' Crea e imposta la colonna per il nome dell'utente
        ColonnaNomeUtente.ValueType = "".GetType
        ColonnaNomeUtente.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaNomeUtente.DefaultCellStyle.Format = ""
        ColonnaNomeUtente.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaNomeUtente.HeaderText = My.Resources.Nome_utente
        ColonnaNomeUtente.Name = NOME_COLONNA_NOME_UTENTE
        ColonnaNomeUtente.Visible = True
        ColonnaNomeUtente.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaNomeUtente.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaNomeUtente)
    End Sub

    ''' <summary>
    ''' Adds one row, tags it with OggettoAmministratoreLocaleCorrente (which the caller must have
    ''' set for this row) and fills the quantity, domain and user cells. The user cell also gets an
    ''' icon chosen from the object's administrator type. Nothing is added after a close request.
    ''' </summary>
    Public Sub AggiungiRigaTabellaAmministratoriLocali(ByVal QuantitàAmministratoreLocale As Integer, ByVal NomeDominio As String, ByVal NomeUtente As String)
        Dim NuovaCella As ImageControls.DataGridViewImageAndTextCell
        Dim Indice As Integer

        If Not SwRichiestaChiusuraForm Then
            Indice = GrigliaDatiVB.Rows.Add

            GrigliaDatiVB.Rows(Indice).Tag = OggettoAmministratoreLocaleCorrente
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_QUANTITA).Index, Indice).Value = QuantitàAmministratoreLocale
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_NOME_DOMINIO).Index, Indice).Value = NomeDominio

            ' Assigning the grid item to the image-and-text cell type relies on Option Strict Off;
            ' the cast holds because the column with that name is a
            ' DataGridViewImageAndTextColumn.
            NuovaCella = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_NOME_UTENTE).Index, Indice)
            NuovaCella.Testo = NomeUtente
            ' Several types share an icon; for example, both locally detected non-authorized and
            ' disapproved local admins get
            ' IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO. A type with no case leaves
            ' the cell without an image. Each key must exist in ImageListDinamica, because
            ' IndexOfKey returns -1 for a missing key and indexing with -1 throws.
            Select Case OggettoAmministratoreLocaleCorrente.TipoAmministratore
                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_DISAPPROVATO_NON_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO_E_LOCALE_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_AUTORIZZATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_AUTORIZZATO_NON_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_RILEVATO_NON_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_GLOBALE_NON_RILEVATO_NON_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_SCADUTO_NON_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO_ESPLICITAMENTE))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_GLOBALE_SCADUTO_E_LOCALE_AUTORIZZATO_NON_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_NON_AUTORIZZATO_NON_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_RILEVATO_NON_AUTORIZZATO))

                Case LanleRix.StoredProcedures.TipoAmministratoreLocale.AMMINISTRATORE_LOCALE_DISAPPROVATO_NON_RILEVATO
                    NuovaCella.Immagine = Icone.ImageListDinamica.Images(Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_AMMINISTRATORE_LOCALE_NON_RILEVATO_NON_AUTORIZZATO))
            End Select

            ' Ridimensiona la larghezza delle colonne per adattarla ai dati
            If Indice <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                GrigliaDatiVB.AutoResizeColumns()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the row under the pointer, so that the context menu opened by the same click acts on
    ''' it; the current cell follows when a cell was hit. Mostra elementi is enabled only over a
    ''' data row, because a header or the empty area gives row index -1 and the menu handler needs
    ''' the selected row's Tag.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim HitTestInformazioni As DataGridView.HitTestInfo

        HitTestInformazioni = GrigliaDatiVB.HitTest(e.X, e.Y)
        Me.Select()
        If HitTestInformazioni.RowIndex >= 0 Then
            ' Seleziona la riga corrente
            GrigliaDatiVB.ClearSelection()
            GrigliaDatiVB.Rows(HitTestInformazioni.RowIndex).Selected = True
            If HitTestInformazioni.ColumnIndex >= 0 Then
                GrigliaDatiVB.CurrentCell = GrigliaDatiVB.Item(HitTestInformazioni.ColumnIndex, HitTestInformazioni.RowIndex)
            End If

            MenuStripMostraElementi.Enabled = True
        Else
            MenuStripMostraElementi.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' After the user confirms the slow query, opens a hardware list limited to the systems where
    ''' the selected administrator appears with exactly the flag values of its row. Both query types
    ''' build the same WHERE. The new form receives the shared progress bar and is loaded at once.
    ''' </summary>
    Private Sub MenuStripMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripMostraElementi.Click
        Dim SwIsHardware As Boolean = False
        Dim FromString As String = ""
        Dim JoinString As String = ""
        Dim WhereString As String = ""
        Dim TitoloFormElenco As String = ""
        Dim OggettoAmministratoreLocaleGriglia As LanleRix.StoredProcedures.OggettoHardwareAmministratoreLocale
        Dim LogiXSP As SP = New SP(ConnectionTimeOut_internal)
        Dim ElencoStandardFinestraCorrente As FormElencoHardwareEreditato350

        If GrigliaDatiVB.SelectedRows.Count > 0 AndAlso GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            ' The Tag holds the object set by AggiungiRigaTabellaAmministratoriLocali; converting
            ' it from Object relies on Option Strict Off.
            OggettoAmministratoreLocaleGriglia = GrigliaDatiVB.SelectedRows(0).Tag
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                Select Case TipoQueryCorrente
                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        SwIsHardware = True

                        FromString = " from Hardware"

                        JoinString = " inner join Organizzazioni"
                        JoinString += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        JoinString += " inner join Postazioni"
                        JoinString += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        JoinString += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        JoinString += " inner join HardwareAmministratoriLocali"
                        JoinString += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                        JoinString += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                        ' Domain and user are trimmed and upper-cased on both sides, so "dom " in
                        ' the table matches "Dom" in the row. The row values pass through
                        ' FormattaStringaPerQuerySQL before being placed between quotes.
                        WhereString = " where upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeDominio))) = upper(ltrim(rtrim('" + LogiXSP.FormattaStringaPerQuerySQL(OggettoAmministratoreLocaleGriglia.NomeDominio) + "')))"
                        WhereString += "  and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) = upper(ltrim(rtrim('" + LogiXSP.FormattaStringaPerQuerySQL(OggettoAmministratoreLocaleGriglia.NomeUtente) + "')))"

                        ' Each flag function is compared with the row's value formatted by
                        ' FormattaBooleanPerQuerySQL, so the list follows the grouping that
                        ' produced the row, not just the account.
                        WhereString += "  and dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsAuthorizedAdmin)
                        WhereString += "  and dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsAuthorizedGlobalAdmin)
                        WhereString += "  and dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsAuthorizedLocalAdmin)
                        WhereString += "  and dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsDisapprovedAdmin)
                        WhereString += "  and dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsGlobalAdmin)
                        WhereString += "  and dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsLocalAdmin)

                        ' Unless SwIncludiScarico is True, hardware on the workstation identified
                        ' by ModuloInizio.GUID_POSTAZIONE_SCARICO_250 is excluded.
                        If Not SwIncludiScarico Then
                            WhereString += "   and Hardware.SIDPostazione <> '" + ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                        ' Appended last with no connector added, so the caller's fragment must
                        ' start with its own and.
                        WhereString += StringaWhereSQLMostraElementi

                        Windows.Forms.Application.DoEvents()
                        ' The MDI parent shows a wait cursor during setup, and the cursor is reset
                        ' only after CaricaTabellaHardwareAsincrona returns.
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        ElencoStandardFinestraCorrente = New FormElencoHardwareEreditato350
                        ElencoStandardFinestraCorrente.MdiParent = ModuloInizio.FinestraMDIMain_global
                        TitoloFormElenco = My.Resources.Elenco_sistemi_per_amministratore_locale + " " + OggettoAmministratoreLocaleGriglia.NomeAmministratoreCompleto
                        ' Passes the database version read in ShowNoDialogConDati and this form's
                        ' progress bar, which is why the loader restores its Maximum on every row.
                        ' If the new list's ShowNoDialogConDati returns False, no load starts.
                        If ElencoStandardFinestraCorrente.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SwIsHardware, FromString, JoinString, WhereString, ProgressBarCaricamentoDati, TitoloFormElenco, ModuloInizio.FinestraMDIMain_global.Asset1, False) Then
                            Windows.Forms.Application.DoEvents()
                            ElencoStandardFinestraCorrente.Focus()
                            ElencoStandardFinestraCorrente.CaricaTabellaHardwareAsincrona()
                        End If
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default

                    ' Same as the standard case except for one extra inner join.
                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                        SwIsHardware = True

                        FromString = " from Hardware"

                        JoinString = " inner join Organizzazioni"
                        JoinString += "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        JoinString += " inner join Postazioni"
                        JoinString += "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        JoinString += "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        ' This inner join keeps only hardware that has a row in the enterprise
                        ' service-group table for the same organization.
                        JoinString += " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        JoinString += "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        JoinString += "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        JoinString += " inner join HardwareAmministratoriLocali"
                        JoinString += "   on (Hardware.SIDOrganizzazione = HardwareAmministratoriLocali.SIDOrganizzazione"
                        JoinString += "   and Hardware.SIDHardware = HardwareAmministratoriLocali.SIDHardware)"

                        WhereString = " where upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeDominio))) = upper(ltrim(rtrim('" + LogiXSP.FormattaStringaPerQuerySQL(OggettoAmministratoreLocaleGriglia.NomeDominio) + "')))"
                        WhereString += "  and upper(ltrim(rtrim(HardwareAmministratoriLocali.NomeUtente))) = upper(ltrim(rtrim('" + LogiXSP.FormattaStringaPerQuerySQL(OggettoAmministratoreLocaleGriglia.NomeUtente) + "')))"

                        WhereString += "  and dbo.FNIsAuthorizedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsAuthorizedAdmin)
                        WhereString += "  and dbo.FNIsAuthorizedGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsAuthorizedGlobalAdmin)
                        WhereString += "  and dbo.FNIsAuthorizedLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsAuthorizedLocalAdmin)
                        WhereString += "  and dbo.FNIsDisapprovedAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsDisapprovedAdmin)
                        WhereString += "  and dbo.FNIsGlobalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsGlobalAdmin)
                        WhereString += "  and dbo.FNIsLocalAdmin(HardwareAmministratoriLocali.SIDOrganizzazione, HardwareAmministratoriLocali.SIDHardware, HardwareAmministratoriLocali.NomeDominio, HardwareAmministratoriLocali.NomeUtente) = " + LogiXSP.FormattaBooleanPerQuerySQL(OggettoAmministratoreLocaleGriglia.IsLocalAdmin)

                        If Not SwIncludiScarico Then
                            WhereString += "   and Hardware.SIDPostazione <> '" + ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString + "'"
                        End If

                        WhereString += StringaWhereSQLMostraElementi

                        Windows.Forms.Application.DoEvents()
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.WaitCursor
                        ElencoStandardFinestraCorrente = New FormElencoHardwareEreditato350
                        ElencoStandardFinestraCorrente.MdiParent = ModuloInizio.FinestraMDIMain_global
                        TitoloFormElenco = My.Resources.Elenco_sistemi_per_amministratore_locale + " " + OggettoAmministratoreLocaleGriglia.NomeAmministratoreCompleto
                        If ElencoStandardFinestraCorrente.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SwIsHardware, FromString, JoinString, WhereString, ProgressBarCaricamentoDati, TitoloFormElenco, ModuloInizio.FinestraMDIMain_global.Asset1, False) Then
                            Windows.Forms.Application.DoEvents()
                            ElencoStandardFinestraCorrente.Focus()
                            ElencoStandardFinestraCorrente.CaricaTabellaHardwareAsincrona()
                        End If
                        ModuloInizio.FinestraMDIMain_global.Cursor = Cursors.Default
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refresh reruns the whole load; if a load is already running, the loader shows its busy
    ''' message instead.
    ''' </summary>
    Private Sub MenuStripAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripAggiorna.Click
        CaricaTabellaAmministratoriLocaliAsincrona()
    End Sub

    ''' <summary>
    ''' Saves the caller's fragments rather than the composed statements, together with the
    ''' drill-down fragments and the context; the query constant records which variant was in use.
    ''' Six parameters are passed as empty strings.
    ''' </summary>
    Private Sub MenuStripSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSalvaQuery.Click
        Dim ModuliComuni As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim VersioneAttualeDatabase As System.Version

        VersioneAttualeDatabase = VersioneDataBase_internal
        Select Case TipoQueryCorrente
            Case TipoQueryHardwareSoftwareServizi.QueryStandard
                ModuliComuni.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, "", "", "", "", "", "", StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SwIsHardware, SwIncludiScarico, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ModuliComuni.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI_PER_SERVIZI_ENTERPRISE, SwSelectWithDistinct, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, "", "", "", "", "", "", StringaFromSQLMostraElementi, StringaJoinSQLMostraElementi, StringaWhereSQLMostraElementi, SwIsHardware, SwIncludiScarico, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
        End Select
    End Sub

    ''' <summary>
    ''' Exports the query as an XML file and opens a new Outlook mail with it attached, for the user
    ''' to send. It refuses when the process runs with administrative privileges. Unlike the save
    ''' handler, it exports the composed StringaQuerySQL and StringaCountSQL, which hold complete
    ''' statements only after a load has run.
    ''' </summary>
    Private Sub MenuStripInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripInviaQueryA.Click
        Dim ModuloHardware As LanleRix.ModuliComuni.ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim OggettoOutlook As Object
        Dim OggettoMessaggio As Object
        Dim NomeFileAllegato As String = ""
        Dim VersioneAttualeDatabase As System.Version
        Dim ServerVersion As Short

        If ModuloHardware.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            VersioneAttualeDatabase = VersioneDataBase_internal
            Select Case TipoQueryCorrente
                Case TipoQueryHardwareSoftwareServizi.QueryStandard
                    NomeFileAllegato = ModuloHardware.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI, StringaQuerySQL, StringaCountSQL, StringaWhereSQLMostraElementi, SwIsHardware, SwIncludiScarico, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
                Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                    NomeFileAllegato = ModuloHardware.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_AMMINISTRATORI_LOCALI_PER_SERVIZI_ENTERPRISE, StringaQuerySQL, StringaCountSQL, StringaWhereSQLMostraElementi, SwIsHardware, SwIncludiScarico, SIDOrganizzazioneCorrente, SIDHardwareCorrente, TitoloFinestra, TitoloFinestra)
            End Select

            Try
                ' Outlook is late-bound through COM, which needs Option Strict Off. createitem(0)
                ' creates a mail item and Display opens it without sending. Any COM failure,
                ' Outlook not being installed included, ends up in the Catch together with the
                ' system's message.
                OggettoOutlook = CreateObject("Outlook.application")
                ServerVersion = Val(OggettoOutlook.GetNameSpace("MAPI").Application.Version)
                OggettoMessaggio = OggettoOutlook.createitem(0)
                OggettoMessaggio.Subject = My.Resources.Invio_query & ": " & TitoloFinestra
                ' Passing 1 attaches a copy of the saved file, by value, rather than a link to it.
                OggettoMessaggio.Attachments.Add(NomeFileAllegato, 1)
                OggettoMessaggio.Display()
            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Localizes the captions on Load; the loader later replaces the title.
    ''' </summary>
    Private Sub FormSoftwareElencoApplicazioniEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the title and the context-menu captions from the resources, so they follow the
    ''' application's language; the save and send captions end with " ...".
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Elenco_amministratori_locali
        MenuStripMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripEsportaQuery.Text = My.Resources.Esporta_query
        MenuStripSalvaQuery.Text = My.Resources.Salva_come + " ..."
        MenuStripInviaQueryA.Text = My.Resources.Invia_a + " ..."
        MenuStripAggiorna.Text = My.Resources.Aggiorna
    End Sub
End Class

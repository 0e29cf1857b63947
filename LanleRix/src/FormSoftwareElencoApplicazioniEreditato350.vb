' Shows software applications in a grid, one row per distinct combination of provider, description
' and update mode, each with the number of matching records. ShowNoDialogConDati stores the
' connection data, the caller's SQL fragments and a shared progress bar, then shows the form.
' CaricaTabellaSoftwareAsincrona builds a count query and a grouped query from the type-specific
' pieces set by CaricaStringaSQLTabellaComponentiSoftware. It runs both asynchronously while
' pumping UI events and adds each row through AggiungiRigaTabellaSoftware. Closing the form sets a
' flag that every loading loop checks. The context menu can open a hardware list for the selected
' row, add or remove an application on the current hardware, and save or mail the query as XML.
Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni
Imports LanleRix.ConfigurazioneConnettore
Imports System.Xml
Imports System.Net.Mail
Imports System.IO
Imports LanleRix.Registry
Imports System.Text
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
''' <summary>
''' MDI child whose grid is only filled by CaricaTabellaSoftwareAsincrona, so after
''' ShowNoDialogConDati the grid stays empty until that method runs. It runs again after refresh,
''' add or delete.
''' </summary>
Public Class FormSoftwareElencoApplicazioniEreditato350
    Inherits FormMDIChildGenerico
    ' StoredProcedure
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Created once by InizializzaControllo. CaricaTabellaSoftwareAsincrona declares a local with
    ''' the same name, so inside that method the local object is used, not this field.
    ''' </summary>
    Private LogiXSP_internal As SP
    ''' <summary>
    ''' Recreated at the start of every load. AggiungiRigaTabellaSoftware takes the provider icons
    ''' from its ImageListDinamica.
    ''' </summary>
    Private Icone_internal As Icone
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Filled once, on the first InizializzaControllo, from the server and database passed at that
    ''' time.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' Title received from the caller. It becomes the base of the final window title with the row
    ''' count, and the name and mail subject of a saved query.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ' Constanti
    Const NOME_COLONNA_QUANTITA As String = "Quantità"
    ''' <summary>
    ''' These names are assigned to the columns in AggiungiTestataTabellaSoftware and used again to
    ''' find column indexes when rows are filled. The two sets of names must stay identical.
    ''' </summary>
    Const NOME_COLONNA_SOFTWARE_PROVIDER As String = "SoftwareProvider"
    Const NOME_COLONNA_DESCRIZIONE_COMPONENTE_SOFTWARE As String = "DescrizioneSoftware"
    Const NOME_COLONNA_AGGIORNAMENTO_AUTOMATICO As String = "AggiornamentoAutomatico"

    ' Colonne della tabella
    Dim ColonnaQuantitàSoftware_internal As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' Image-and-text column, so its cells can be cast to DataGridViewImageAndTextCell when a row
    ''' is filled. The four column objects live as long as the form and are re-added after every
    ''' Columns.Clear.
    ''' </summary>
    Dim ColonnaSoftwareProvider_internal As New DataGridViewImageAndTextColumn
    Dim ColonnaDescrizioneSoftware_internal As New DataGridViewTextBoxColumn
    Dim ColonnaTipoAggiornamento_internal As New DataGridViewTextBoxColumn

    ' Componenti SQL per il caricamento dei dati in tabella
    Dim SwSelectWithDistinct_internal As Boolean = False
    ''' <summary>
    ''' Count and main query text. CaricaStringaSQLTabellaComponentiSoftware reassigns both before
    ''' the fragments are appended, so a refresh does not stack a second From/Where onto the
    ''' previous text.
    ''' </summary>
    Dim StringaCountSQL_internal As String = ""
    Dim StringaQuerySQL_internal As String = ""
    ''' <summary>
    ''' The caller's From, Join and Where fragments are concatenated with no separator, so each must
    ''' carry its own leading space, as the fragments built in this file do.
    ''' </summary>
    Dim StringaFromSQL_internal As String = ""
    Dim StringaJoinSQL_internal As String = ""
    Dim StringaWhereSQL_internal As String = ""
    Dim StringaGroupBySQL_internal As String = ""
    Dim StringaOrderSQL_internal As String = ""
    ''' <summary>
    ''' Kept for the drill-down and for saved queries. Only the Where fragment changes the hardware
    ''' query built in MenuStripApplicazioniMostraElementi_Click.
    ''' </summary>
    Dim StringaFromSQLMostraElementi_internal As String = ""
    Dim StringaJoinSQLMostraElementi_internal As String = ""
    Dim StringaWhereSQLMostraElementi_internal As String = ""
    ''' <summary>
    ''' When False, the drill-down query excludes hardware whose SIDPostazione equals
    ''' GUID_POSTAZIONE_SCARICO_250.
    ''' </summary>
    Dim SwIncludiScarico_internal As Boolean
    ''' <summary>
    ''' True means the list belongs to a single hardware item. Only then are the add and remove menu
    ''' items enabled.
    ''' </summary>
    Dim SwIsHardware_internal As Boolean
    ''' <summary>
    ''' Organization and hardware identifiers passed to the add form and to the delete stored
    ''' procedure.
    ''' </summary>
    Dim SIDOrganizzazioneCorrente_internal As Guid
    Dim SIDHardwareCorrente_internal As Guid

    ''' <summary>
    ''' Set by EseguiClosing and never cleared here. The wait loop, the read loop and
    ''' AggiungiRigaTabellaSoftware all stop working once it is True.
    ''' </summary>
    Dim SwRichiestaChiusuraForm_internal As Boolean = False
    ''' <summary>
    ''' The caller's progress bar, stored by reference. The same bar is also handed to every
    ''' hardware form opened from the drill-down.
    ''' </summary>
    Dim ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Maximum from the count query, reapplied on every row. A drill-down form that shares the bar
    ''' can change its Maximum while DoEvents runs.
    ''' </summary>
    Dim ProgressBarMaximumSalvato_internal As Integer = 0

    ''' <summary>
    ''' Chooses the SQL shape, the drill-down join and the query type written by save and send.
    ''' </summary>
    Dim TipoQueryCorrente_internal As TipoQueryHardwareSoftwareServizi

    ' Procedura di inizializzazione chiamata alla prima adOpen si qualsiasi Recordset derivato
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        ' The flag is set before the objects are built, so later calls, one per
        ' ShowNoDialogConDati, skip this block entirely.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            ' Variabili di connessione
            TipoQuerySQL_internal = TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE
            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            ' Stored Procedures
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone
            ModuliComuni_internal = New ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' Connection values given on the first call are the only ones used to read this
            ' configuration. Later calls with another server do not reread it.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)
        End If
        ' NOTA BENE: nel costruttore non mette SwControlloInizializzato_internal=True
    End Sub

    ''' <summary>
    ''' Returns True after showing the form. Returns False, with a message and no stored state
    ''' changed, if a load is already running. It does not load data; the grid stays empty until
    ''' CaricaTabellaSoftwareAsincrona is called.
    ''' </summary>
    Public Function ShowNoDialogConDati(ByVal TipoQuery As TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFrom As String, ByVal StringaJoin As String, ByVal StringaWhere As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByVal IncludiScarico As Boolean, ByVal IsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, ByVal OrganizzazioneCorrente As Guid, ByVal HardwareCorrente As Guid) As Boolean

        ' Per prima cosa inizializza il controllo
        InizializzaControllo(Server, DataBase, ConnTimeOut)
        ' The in-progress flag is raised by CaricaTabellaSoftwareAsincrona, so calling this during
        ' a load would replace query fragments that the load is still using.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            TipoQueryCorrente_internal = TipoQuery

            ' Restituisce True e mostra Il proprio form
            NomeServer_internal = Server
            NomeDataBase_internal = DataBase
            ConnectionTimeOut_internal = ConnTimeOut
            ' Calcola la versione semplificata del database
            Dim LogiXSP As New SP(ConnectionTimeOut_internal)
            ' This reduced version is passed to the drill-down hardware form and written into
            ' saved queries.
            VersioneDataBase_internal = LogiXSP.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' Salva nelle variabili temporanee i parametri della query
            SwSelectWithDistinct_internal = SwSelectWithDistinct
            StringaFromSQL_internal = StringaFrom
            StringaJoinSQL_internal = StringaJoin
            StringaWhereSQL_internal = StringaWhere
            ' Raised on every successful call. It is never reset in this form.
            SwQuerySQLCollegata_internal = True
            SwIncludiScarico_internal = IncludiScarico
            SwIsHardware_internal = IsHardware
            SIDOrganizzazioneCorrente_internal = OrganizzazioneCorrente
            SIDHardwareCorrente_internal = HardwareCorrente
            StringaFromSQLMostraElementi_internal = StringaFromSQLMostraElementi
            StringaJoinSQLMostraElementi_internal = StringaJoinSQLMostraElementi
            StringaWhereSQLMostraElementi_internal = StringaWhereSQLMostraElementi
            ' Stores the caller's progress bar. EseguiClosing and the loading code assume this has
            ' happened before they run.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento
            TitoloFinestra_internal = Titolo

            ' On the first Show, WinForms raises Load, which runs GlobalizzaControlli through the
            ' handler in the language region.
            Me.Show()
            ShowNoDialogConDati = True
        Else
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            ShowNoDialogConDati = False
        End If

    End Function

    ''' <summary>
    ''' Prepares an empty grid. Columns are added later by AggiungiTestataTabellaSoftware at the
    ''' start of each load.
    ''' </summary>
    Public Overrides Sub EseguiLoad()
        MyBase.EseguiLoad()

        ' The Tag marks this MDI child as the software application list.
        Me.Tag = TipoMDIChild.ELENCO_SOFTWARE_APPLICAZIONI
        ' Ricalcola le dimensioni della finestra
        CalcolaDimensioniInizialiFinestra()

        ' The menu shows on right click. Its items' enabled state is set in
        ' EseguiGrigliaDatiVBMouseDown just before that.
        GrigliaDatiVB.ContextMenuStrip = ContextMenuStripApplicazioni
        ' Keeps the four columns in the order AggiungiTestataTabellaSoftware adds them.
        GrigliaDatiVB.AllowUserToOrderColumns = False
        GrigliaDatiVB.Rows.Clear()
        GrigliaDatiVB.Columns.Clear()
        GrigliaDatiVB.Visible = True

    End Sub

    ''' <summary>
    ''' Stops a running load: the DoEvents calls inside CaricaTabellaSoftwareAsincrona let this run
    ''' mid-load. The loops there then see the flag and exit or skip work. The shared bar is reset
    ''' and hidden because other forms also use it.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.EseguiClosing(sender, e)

        ' In questo modo viene interrotto il caricamento in corso
        ' Il ProgressBar viene resettato e chiuso 
        SwRichiestaChiusuraForm_internal = True
        ProgressBarCaricamentoDati_internal.Value = 0
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

    ''' <summary>
    ''' Sets only the SELECT, GROUP BY and ORDER BY pieces. FROM, JOIN and WHERE always come from
    ''' the caller. For an unhandled query type the previous strings stay as they were.
    ''' </summary>
    Public Sub CaricaStringaSQLTabellaComponentiSoftware()
        ' Carica la query in base al tipo di query

        Select Case TipoQueryCorrente_internal

            ' Each group is one provider, description and update mode, counted with count(*).
            ' Three records with provider A, description B and automatic update give one row with
            ' quantity 3.
            Case TipoQueryHardwareSoftwareServizi.QueryStandard

                ' Counts distinct descriptions only, which can be fewer than the grouped rows. If
                ' two providers share a description, the count is 1 but two rows arrive; the
                ' Maximum check in the read loop then leaves Value at 1.
                StringaCountSQL_internal = "select count(distinct HardwareComponentiSoftware.DescrizioneComponenteSoftware) as QuantitàComponenteSoftware"

                StringaQuerySQL_internal = "select count(*) as QuantitàComponenteSoftware,"
                StringaQuerySQL_internal &= " HardwareComponentiSoftware.SoftwareProvider as SoftwareProvider,"
                StringaQuerySQL_internal &= " HardwareComponentiSoftware.DescrizioneComponenteSoftware as DescrizioneComponenteSoftware,"
                StringaQuerySQL_internal &= " HardwareComponentiSoftware.AggiornamentoAutomatico as AggiornamentoAutomatico"

                StringaGroupBySQL_internal = " group by HardwareComponentiSoftware.SoftwareProvider,"
                StringaGroupBySQL_internal &= "   HardwareComponentiSoftware.DescrizioneComponenteSoftware,"
                StringaGroupBySQL_internal &= "   HardwareComponentiSoftware.AggiornamentoAutomatico"

                StringaOrderSQL_internal = " order by HardwareComponentiSoftware.SoftwareProvider,"
                StringaOrderSQL_internal &= "   HardwareComponentiSoftware.DescrizioneComponenteSoftware"

            ' The group and order columns use the alias QueryMediana, so the caller's From
            ' fragment must expose a derived table with that name and these three columns.
            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                ' Counts the source rows before grouping. The maximum can therefore exceed the
                ' number of grid rows, and the bar may not reach its end.
                StringaCountSQL_internal = "select count(*) as QuantitàComponenteSoftware"

                StringaQuerySQL_internal = "select count(*), SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico"

                StringaGroupBySQL_internal = " group by QueryMediana.SoftwareProvider, QueryMediana.DescrizioneComponenteSoftware, QueryMediana.AggiornamentoAutomatico"

                StringaOrderSQL_internal = " order by QueryMediana.SoftwareProvider, QueryMediana.DescrizioneComponenteSoftware"

        End Select

    End Sub

    ''' <summary>
    ''' Runs a count query to size the progress bar, then the grouped query, adding one grid row per
    ''' result. Each stage runs only if the previous one did not fail. The final title shows the
    ''' number of rows added.
    ''' </summary>
    Public Sub CaricaTabellaSoftwareAsincrona()
        Dim SQLConn As SqlClient.SqlConnection
        Dim SQLCmd As SqlClient.SqlCommand
        Dim RS As SqlClient.SqlDataReader
        Dim IAsync As System.IAsyncResult
        ' Set by any failed step, usually with a message box. Every later stage checks it, so one
        ' failure skips the remaining work while the connection is still closed and the
        ' in-progress flag cleared.
        Dim SwErrore As Boolean = False
        Dim NumeroRecord As Integer = 0
        ' Counts the rows passed to AggiungiRigaTabellaSoftware. It drives the progress bar and
        ' the final count in the title.
        Dim IndiceRecord As Integer

        ' Dati trovati
        Dim QuantitàSoftware As Integer
        Dim SoftwareProvider As String = ""
        Dim DescrizioneComponenteSoftware As String = ""
        Dim AggiornamentoAutomatico As Boolean

        ' Colonne dei dati trovati
        Dim IndiceSQL As Integer

        ' Stored Procedures
        Dim LogiXSP_internal As New SP(ConnectionTimeOut_internal)

        ' Timer di esecuzione query
        Dim Timer As Stopwatch = New Stopwatch()
        Dim TimerRappresentation As String = ""

        ' DoEvents inside this method lets the user click Refresh, add or delete while loading,
        ' and each of those calls back here. This flag turns such a nested call into a warning
        ' message.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            ' Stored Procedures
            Icone_internal = New Icone

            ' Rimuove tutte le righe della griglia dati
            GrigliaDatiVB.Rows.Clear()

            ' Carica le stringhe sql relative alla tabella dei componenti software
            CaricaStringaSQLTabellaComponentiSoftware()

            ' Aggiunge tutte le colonne della tabella
            AggiungiTestataTabellaSoftware()

            ' Aggiunge i vari From, Join, Where e Order
            StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaGroupBySQL_internal & StringaOrderSQL_internal

            ' Inizia creando l'oggetto Connection al database
            SQLConn = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))
            ' A failed open sets the error flag and shows the message. The load then ends with
            ' an empty grid, and the in-progress flag is cleared at the end.
            Try
                SQLConn.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If SwErrore = False Then

                ' Legge il numero di record per inizializzare ProgressBarCaricamento.Maxium
                SQLCmd = New SqlClient.SqlCommand(StringaCountSQL_internal, SQLConn)
                'Esegue un azione e ne attende il completamento restando nella pompa di eventi 
                Try
                    IAsync = SQLCmd.BeginExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End Try

                If SwErrore = False Then

                    ' Busy wait that keeps the UI responsive. This wait does not check the close
                    ' flag, so a close during the count lets the count finish first.
                    While Not IAsync.IsCompleted()
                        Application.DoEvents()
                    End While

                    ' Effettua la lettura del risultato della query e verifica se ci sono errori
                    Try
                        RS = SQLCmd.EndExecuteReader(IAsync)
                    Catch ex As Exception
                        SwErrore = True
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End Try

                    If SwErrore = False Then

                        ' An empty count result sets the error flag without a message. The load
                        ' then ends with an empty grid and the in-progress flag cleared.
                        With RS
                            ' Legge il record
                            If .HasRows Then
                                ' Legge il risultato (il numero di HardwareComponentiSoftware)
                                .Read()
                                ' GetInt32 fits because SQL Server returns count and
                                ' count(distinct) as int.
                                NumeroRecord = .GetInt32(0)
                                ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                                ProgressBarMaximumSalvato_internal = NumeroRecord
                            Else
                                ' Errore imprevisto il caricamento della tabella deve essere bloccato
                                SwErrore = True
                                ' Si assicura che non venga visualizzato il ProgressBar
                                NumeroRecord = 0
                                ProgressBarCaricamentoDati_internal.Maximum = 0
                                ProgressBarMaximumSalvato_internal = 0
                            End If
                            ' The reader must be closed before the next command runs on this
                            ' connection, since a connection allows one open reader at a time
                            ' unless multiple active result sets are enabled.
                            .Close()
                        End With

                        If SwErrore = False Then

                            ' Legge tutti i record
                            SQLCmd = New SqlClient.SqlCommand(StringaQuerySQL_internal, SQLConn)
                            ' A timeout of 0 removes the command time limit. Only closing the form
                            ' stops a long-running query.
                            SQLCmd.CommandTimeout = 0
                            'Esegue un azione e ne attende il completamento restando nella pompa di eventi 
                            Try
                                IAsync = SQLCmd.BeginExecuteReader()
                            Catch ex As Exception
                                SwErrore = True
                                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            End Try

                            If SwErrore = False Then
                                Application.DoEvents()

                                ' Imposta il testo nel titolo del form
                                Me.Text = My.Resources.Resources.Elenco_applicazioni & " - " & My.Resources.Resources.Caricamento_in_corso

                                ' Avvia il timer
                                Timer.Start()

                                ' The title updates only when the elapsed milliseconds are an
                                ' exact multiple of 500 at the moment of the check. At 1000 ms it
                                ' shows "00:01". Right("00" & 3, 2) gives "03". Elapsed.Minutes is
                                ' the 0–59 component, so 65 minutes shows as "05".
                                While Not IAsync.IsCompleted() And SwRichiestaChiusuraForm_internal = False
                                    ' Mostra il numero di secondi dall'inizio del caricamento ogni mezzo secondo.
                                    If Timer.ElapsedMilliseconds Mod 500 = 0 Then
                                        TimerRappresentation = Strings.Right("00" & CStr(Timer.Elapsed.Minutes), 2)
                                        TimerRappresentation &= ":" & Strings.Right("00" & CStr(Timer.Elapsed.Seconds), 2)
                                        Me.Text = My.Resources.Resources.Elenco_applicazioni & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TimerRappresentation & ")"
                                        Application.DoEvents()
                                    End If
                                End While

                                ' After a close request the result is never read. The code goes
                                ' straight to closing the connection and clearing the in-progress
                                ' flag.
                                If SwRichiestaChiusuraForm_internal = False Then

                                    ' Effettua la lettura del risultato della query e verifica se ci sono errori
                                    Try
                                        RS = SQLCmd.EndExecuteReader(IAsync)
                                    Catch ex As Exception
                                        SwErrore = True
                                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                    End Try

                                    If SwErrore = False Then

                                        With RS
                                            ' Legge il record
                                            If .HasRows Then
                                                ' The bar starts at zero and is shown only when
                                                ' there is at least one row. The count query already
                                                ' set its Maximum.
                                                IndiceRecord = 0
                                                ProgressBarCaricamentoDati_internal.Value = IndiceRecord
                                                ProgressBarCaricamentoDati_internal.Visible = True
                                                ' A failure while reading shows the message and ends
                                                ' the loop. Rows already added stay in the grid, and
                                                ' the title still shows their count.
                                                Try
                                                    ' After a close request the loop keeps reading the
                                                    ' remaining rows but adds nothing, because
                                                    ' AggiungiRigaTabellaSoftware returns at once.
                                                    While .Read()
                                                        If SwRichiestaChiusuraForm_internal = False Then
                                                            ' Events are pumped on rows 0, 30, 60 and so on.
                                                            ' This keeps the form responsive without paying for
                                                            ' DoEvents on every row.
                                                            If IndiceRecord Mod 30 = 0 Then
                                                                Application.DoEvents()
                                                            End If

                                                            If SwRichiestaChiusuraForm_internal = False Then
                                                                ' Forza il valore massimo della progress bar, perchè durante il caricamento potrebbe essere stato manipolato il valore
                                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal
                                                                ' DoEvents may have let the form close, so the flag
                                                                ' is checked again before the shared bar is touched.
                                                                ProgressBarCaricamentoDati_internal.Visible = True
                                                            End If

                                                            ' Legge i dati del componente software
                                                            IndiceSQL = 0
                                                            QuantitàSoftware = .GetInt32(IndiceSQL) : IndiceSQL += 1
                                                            SoftwareProvider = Trim(.GetString(IndiceSQL)) : IndiceSQL += 1
                                                            DescrizioneComponenteSoftware = Trim(.GetString(IndiceSQL)) : IndiceSQL += 1
                                                            ' GetBoolean needs AggiornamentoAutomatico to be a
                                                            ' bit column.
                                                            AggiornamentoAutomatico = .GetBoolean(IndiceSQL) : IndiceSQL += 1

                                                            ' Se è stata richiesta la terminazione non aggiunge l'ultimo record trovato
                                                            AggiungiRigaTabellaSoftware(QuantitàSoftware, SoftwareProvider, DescrizioneComponenteSoftware, AggiornamentoAutomatico)

                                                            ' Incrementa l'indice dell'ultimo record
                                                            IndiceRecord += 1
                                                            ' Setting Value above Maximum would throw
                                                            ' ArgumentOutOfRangeException. With Maximum 1 and a
                                                            ' second row, IndiceRecord 2 skips the update and
                                                            ' leaves the bar full.
                                                            If SwRichiestaChiusuraForm_internal = False Then
                                                                If IndiceRecord <= ProgressBarCaricamentoDati_internal.Maximum Then
                                                                    ProgressBarCaricamentoDati_internal.Value = IndiceRecord
                                                                    TimerRappresentation = Strings.Right("00" & CStr(Timer.Elapsed.Minutes), 2)
                                                                    TimerRappresentation &= ":" & Strings.Right("00" & CStr(Timer.Elapsed.Seconds), 2)
                                                                    Me.Text = My.Resources.Resources.Elenco_applicazioni & " - " & My.Resources.Resources.Caricamento_in_corso & " (" & TimerRappresentation & ")"
                                                                End If
                                                            End If
                                                        End If
                                                    End While
                                                Catch ex As Exception
                                                    ' Only the message is shown. The reader is still
                                                    ' closed after the Try.
                                                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                                End Try
                                            End If

                                            ' Chiude il recordset
                                            .Close()
                                        End With
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' Chiude la connection al database
                SQLConn.Close()

                ' After a close request the form is going away, so its columns, title and the
                ' shared bar are left alone. EseguiClosing has already hidden the bar.
                If SwRichiestaChiusuraForm_internal = False Then
                    ' Ridimensiona le colonne
                    GrigliaDatiVB.AutoResizeColumns()
                    ' Mostra il numero di elementi nella finestra
                    Me.Text = TitoloFinestra_internal & " (" & IndiceRecord & " " & My.Resources.Resources.Elementi.ToLower & ")"
                    ' Nasconde il ProgressBar
                    ProgressBarCaricamentoDati_internal.Visible = False
                End If

                ' Ferma il timer
                Timer.Stop()
            End If

            ' Reached after every path inside the guarded block, including failures and close
            ' requests, so a later refresh can start.
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False
        Else
            MsgBox(My.Resources.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Clears the grid's columns and re-adds the same four column objects, so their settings
    ''' persist between loads. The order of the Add calls is the display order.
    ''' </summary>
    Public Sub AggiungiTestataTabellaSoftware()
        ' Svuota tutte le colonne esistenti
        GrigliaDatiVB.Columns.Clear()

        ' Imposta la quantità del software
        ColonnaQuantitàSoftware_internal.ValueType = GetType(Integer)
        ' FontStyle.Regular is zero, so OR-ing it keeps the grid's own style. The column font
        ' therefore equals the grid font.
        ColonnaQuantitàSoftware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ' With an Integer value, 12345 displays as "12,345", using the current culture's group
        ' separator.
        ColonnaQuantitàSoftware_internal.DefaultCellStyle.Format = "#,##0"
        ColonnaQuantitàSoftware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ColonnaQuantitàSoftware_internal.HeaderText = My.Resources.Resources.Quantità
        ColonnaQuantitàSoftware_internal.Name = NOME_COLONNA_QUANTITA
        ColonnaQuantitàSoftware_internal.Visible = True
        ColonnaQuantitàSoftware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ' Because the cells hold Integer values, automatic sorting is numeric, and 10 sorts after
        ' 9.
        ColonnaQuantitàSoftware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaQuantitàSoftware_internal)

        ' Imposta il produttore del software
        ColonnaSoftwareProvider_internal.ValueType = GetType(String)
        ColonnaSoftwareProvider_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaSoftwareProvider_internal.DefaultCellStyle.Format = ""
        ColonnaSoftwareProvider_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaSoftwareProvider_internal.HeaderText = My.Resources.Resources.Software_Provider
        ColonnaSoftwareProvider_internal.Name = NOME_COLONNA_SOFTWARE_PROVIDER
        ColonnaSoftwareProvider_internal.Visible = True
        ColonnaSoftwareProvider_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaSoftwareProvider_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaSoftwareProvider_internal)

        ' Imposta La descrizione del HardwareComponentiSoftware
        ColonnaDescrizioneSoftware_internal.ValueType = GetType(String)
        ColonnaDescrizioneSoftware_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaDescrizioneSoftware_internal.DefaultCellStyle.Format = ""
        ColonnaDescrizioneSoftware_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaDescrizioneSoftware_internal.HeaderText = My.Resources.Resources.Descrizione_componente
        ColonnaDescrizioneSoftware_internal.Name = NOME_COLONNA_DESCRIZIONE_COMPONENTE_SOFTWARE
        ColonnaDescrizioneSoftware_internal.Visible = True
        ColonnaDescrizioneSoftware_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaDescrizioneSoftware_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaDescrizioneSoftware_internal)

        ' Imposta il tipo di aggiornamento del software
        ColonnaTipoAggiornamento_internal.ValueType = GetType(String)
        ColonnaTipoAggiornamento_internal.DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
        ColonnaTipoAggiornamento_internal.DefaultCellStyle.Format = ""
        ColonnaTipoAggiornamento_internal.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        ColonnaTipoAggiornamento_internal.HeaderText = My.Resources.Resources.Aggiornamento
        ColonnaTipoAggiornamento_internal.Name = NOME_COLONNA_AGGIORNAMENTO_AUTOMATICO
        ColonnaTipoAggiornamento_internal.Visible = True
        ColonnaTipoAggiornamento_internal.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
        ColonnaTipoAggiornamento_internal.SortMode = DataGridViewColumnSortMode.Automatic
        GrigliaDatiVB.Columns.Add(ColonnaTipoAggiornamento_internal)

    End Sub

    ''' <summary>
    ''' Adds an empty row, then fills each cell by looking up its column by Name. It also stores the
    ''' provider and description on the row for later menu commands.
    ''' </summary>
    Public Sub AggiungiRigaTabellaSoftware(ByVal QuantitàSoftware As Integer, ByVal SoftwareProvider As String, ByVal DescrizioneComponenteSoftware As String, ByVal AggiornamentoAutomatico As Boolean)
        ' Used as the Case value below, so the first branch matches when AggiornamentoAutomatico
        ' is True.
        Dim SwYesOrNo As Boolean = True

        ' Esce immediatamente se è stata richiesta la chiusura del form
        If SwRichiestaChiusuraForm_internal Then Exit Sub

        With GrigliaDatiVB
            Dim CellaTemp As DataGridViewCell
            ' Aggiunge una riga in coda
            Dim IndiceRiga As Integer = .Rows.Add()
            With .Rows(IndiceRiga)

                ' Memorizza l'oggetto della riga nel campo Tag
                Dim OggettoRiga As New OggettoHardwareComponenteSoftware
                OggettoRiga.SoftwareProvider = SoftwareProvider
                OggettoRiga.Descrizione = DescrizioneComponenteSoftware
                .Tag = OggettoRiga

                ' Quantità del HardwareComponentiSoftware
                CellaTemp = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_QUANTITA).Index, IndiceRiga)
                CellaTemp.Value = QuantitàSoftware

                ' Nome 
                Dim CellaTestoImmagine As DataGridViewImageAndTextCell = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_SOFTWARE_PROVIDER).Index, IndiceRiga)
                CellaTestoImmagine.Testo = SoftwareProvider
                ' The value returned by CodiceIconaDinamicaSoftwareProvider for this provider
                ' selects the image in ImageListDinamica.
                CellaTestoImmagine.Immagine = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.CodiceIconaDinamicaSoftwareProvider(NomeServer_internal, NomeDataBase_internal, SoftwareProvider))

                ' Descrizione 
                CellaTemp = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_DESCRIZIONE_COMPONENTE_SOFTWARE).Index, IndiceRiga)
                CellaTemp.Value = DescrizioneComponenteSoftware

                ' Tipo Aggiornamento (automatico o manuale)
                CellaTemp = GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_AGGIORNAMENTO_AUTOMATICO).Index, IndiceRiga)
                ' Automatic updates use the normal font. Manual updates are shown in bold.
                Select Case AggiornamentoAutomatico
                    Case SwYesOrNo
                        CellaTemp.Value = My.Resources.Resources.Automatico
                        CellaTemp.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)

                    Case Else
                        CellaTemp.Value = My.Resources.Resources.Manuale
                        CellaTemp.Style.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Bold)
                End Select

                ' Resizing happens only while the new row falls inside the visible window. If rows
                ' 0–19 are displayed, rows up to 20 trigger it and later rows do not. The final
                ' AutoResizeColumns after loading covers the rest.
                If IndiceRiga <= (GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False)) Then
                    GrigliaDatiVB.AutoResizeColumns()
                End If
            End With
        End With
    End Sub

    ''' <summary>
    ''' Runs for any mouse button. It selects the row under the pointer before the context menu
    ''' opens, because the menu handlers act on SelectedRows(0).
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        Dim SelRowInfo As DataGridView.HitTestInfo

        ' Richiede la riga della cella cui è associato il menu dall'evento
        SelRowInfo = GrigliaDatiVB.HitTest(e.X, e.Y)
        ' Activates this MDI child so the menu acts on it.
        Me.Select()

        ' HitTest returns -1 for the column header and for the empty area below the rows.
        If SelRowInfo.RowIndex >= 0 Then
            ' C'è una riga selezionata

            ' Cancella tutte le righe selezionate
            GrigliaDatiVB.ClearSelection()

            ' Seleziona la riga del mouse
            GrigliaDatiVB.Item(SelRowInfo.ColumnIndex, SelRowInfo.RowIndex).OwningRow.Selected = True
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB.Item(SelRowInfo.ColumnIndex, SelRowInfo.RowIndex)

            ' Showing elements needs a row. Adding needs only a hardware context. Removing needs
            ' both a row and a hardware context.
            MenuStripApplicazioniMostraElementi.Enabled = True
            If SwIsHardware_internal Then
                MenuStripApplicazioniAggiungiApplicazione.Enabled = True
                MenuStripApplicazioniEliminaApplicazione.Enabled = True
            Else
                MenuStripApplicazioniAggiungiApplicazione.Enabled = False
                MenuStripApplicazioniEliminaApplicazione.Enabled = False
            End If
        Else
            ' Non cè alcun oggetto selezionato, quindi non posso gestire comandi
            MenuStripApplicazioniMostraElementi.Enabled = False
            If SwIsHardware_internal Then
                MenuStripApplicazioniAggiungiApplicazione.Enabled = True
                MenuStripApplicazioniEliminaApplicazione.Enabled = False
            Else
                MenuStripApplicazioniAggiungiApplicazione.Enabled = False
                MenuStripApplicazioniEliminaApplicazione.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a query for the hardware items that have the selected provider and description
    ''' installed, then opens it in a new hardware list window.
    ''' </summary>
    Private Sub MenuStripApplicazioniMostraElementi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripApplicazioniMostraElementi.Click
        Dim SwIsHardware As Boolean = False
        Dim StringaFromSQL As String = ""
        Dim StringaJoinSQL As String = ""
        Dim StringaWhereSQL As String = ""
        Dim TitoloForm As String = ""
        Dim OggettoRiga As OggettoHardwareComponenteSoftware
        ' Used only to format the row values before they are placed between single quotes in the
        ' WHERE text.
        Dim SPLanleRix As New SP(ConnectionTimeOut_internal)

        ' Richiede l'elemento corrente
        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            OggettoRiga = CType(GrigliaDatiVB.SelectedRows(0).Tag, OggettoHardwareComponenteSoftware)

            If MsgBox(My.Resources.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' Ricava la stringa sql in base al tipo di query
                Select Case TipoQueryCorrente_internal

                    ' Hardware is joined to its organization, its postazione and its software
                    ' components, each matched on both organization and hardware or postazione
                    ' identifiers.
                    Case TipoQueryHardwareSoftwareServizi.QueryStandard
                        SwIsHardware = True
                        StringaFromSQL = " from Hardware"
                        StringaJoinSQL = " inner join Organizzazioni"
                        StringaJoinSQL &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoinSQL &= " inner join Postazioni"
                        StringaJoinSQL &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoinSQL &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaJoinSQL &= " inner join HardwareComponentiSoftware"
                        StringaJoinSQL &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                        StringaJoinSQL &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                        ' The provider is compared through upper() on both sides, so case does not
                        ' matter. The description is compared directly, so the column's collation
                        ' decides case handling.
                        StringaWhereSQL = " where upper(HardwareComponentiSoftware.SoftwareProvider) = upper('" & SPLanleRix.FormattaStringaPerQuerySQL(OggettoRiga.SoftwareProvider) & "')"
                        StringaWhereSQL &= "   and HardwareComponentiSoftware.DescrizioneComponenteSoftware = '" & SPLanleRix.FormattaStringaPerQuerySQL(OggettoRiga.Descrizione) & "'"
                        If SwIncludiScarico_internal = False Then
                            StringaWhereSQL &= "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If
                        ' Appended after the built conditions, so the stored fragment must be
                        ' empty or begin with a connective such as " and".
                        StringaWhereSQL &= StringaWhereSQLMostraElementi_internal

                        ' Attende il completamento della procedura
                        Application.DoEvents()
                        ' Cambia il cursore del mouse durante il caricamento
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        ' Richiede la query degli elenchi di asset
                        Dim FinestraHardware As New FormElencoHardwareEreditato350()

                        ' Assegna la finestra appena creata al form MDI principale
                        FinestraHardware.MdiParent = FinestraMDIMain_global

                        ' The new form gets the same progress bar as this one, which is why this
                        ' form reapplies its own saved Maximum while loading.
                        With FinestraHardware
                            TitoloForm = My.Resources.Resources.Elenco_sistemi_per_applicazione & " " & OggettoRiga.Descrizione

                            ' Se il RecordSet è stato aperto imposta i valori nel form e lo mostra
                            If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SwIsHardware, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati_internal, TitoloForm, FinestraMDIMain_global.Asset1, False) Then
                                ' Attende il completamento della procedura
                                Application.DoEvents()
                                ' The hardware list is loaded only if its own ShowNoDialogConDati
                                ' accepted the request.
                                FinestraHardware.Focus()
                                FinestraHardware.CaricaTabellaHardwareAsincrona()
                            End If
                        End With

                        ' Ritorna il cursore del mouse alla normalità
                        FinestraMDIMain_global.Cursor = Cursors.Default

                    ' Same as the standard case, with one extra inner join. Only hardware that
                    ' appears in the enterprise service group table is listed.
                    Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise
                        SwIsHardware = True
                        StringaFromSQL = " from Hardware"
                        StringaJoinSQL = " inner join Organizzazioni"
                        StringaJoinSQL &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                        StringaJoinSQL &= " inner join Postazioni"
                        StringaJoinSQL &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoinSQL &= "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"
                        StringaJoinSQL &= " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        StringaJoinSQL &= "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaJoinSQL &= "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"
                        StringaJoinSQL &= " inner join HardwareComponentiSoftware"
                        StringaJoinSQL &= "   on (Hardware.SIDOrganizzazione = HardwareComponentiSoftware.SIDOrganizzazione"
                        StringaJoinSQL &= "   and Hardware.SIDHardware = HardwareComponentiSoftware.SIDHardware)"
                        StringaWhereSQL = " where upper(HardwareComponentiSoftware.SoftwareProvider) = upper('" & SPLanleRix.FormattaStringaPerQuerySQL(OggettoRiga.SoftwareProvider) & "')"
                        StringaWhereSQL &= "   and HardwareComponentiSoftware.DescrizioneComponenteSoftware = '" & SPLanleRix.FormattaStringaPerQuerySQL(OggettoRiga.Descrizione) & "'"
                        If SwIncludiScarico_internal = False Then
                            StringaWhereSQL &= "   and Hardware.SIDPostazione <> '" & GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                        End If
                        StringaWhereSQL &= StringaWhereSQLMostraElementi_internal

                        ' Attende il completamento della procedura
                        Application.DoEvents()
                        ' Cambia il cursore del mouse durante il caricamento
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        ' Richiede la query degli elenchi di asset
                        Dim FinestraHardware As New FormElencoHardwareEreditato350()

                        ' Assegna la finestra appena creata al form MDI principale
                        FinestraHardware.MdiParent = FinestraMDIMain_global

                        ' Title and call sequence match the standard case.
                        With FinestraHardware
                            TitoloForm = My.Resources.Resources.Elenco_sistemi_per_applicazione & " " & OggettoRiga.Descrizione

                            ' Se il RecordSet è stato aperto imposta i valori nel form e lo mostra
                            If .ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SwIsHardware, StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati_internal, TitoloForm, FinestraMDIMain_global.Asset1, False) Then
                                ' Attende il completamento della procedura
                                Application.DoEvents()
                                FinestraHardware.Focus()
                                FinestraHardware.CaricaTabellaHardwareAsincrona()
                            End If
                        End With

                        ' Ritorna il cursore del mouse alla normalità
                        FinestraMDIMain_global.Cursor = Cursors.Default
                End Select

            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads with the stored fragments. If a load is running, the in-progress guard shows a
    ''' warning instead.
    ''' </summary>
    Private Sub MenuStripApplicazioniAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripApplicazioniAggiorna.Click
        ' Aggiorna la tabella
        CaricaTabellaSoftwareAsincrona()

    End Sub

    ''' <summary>
    ''' Opens the add dialog modally for the current organization and hardware. The list is reloaded
    ''' only when the dialog returns True.
    ''' </summary>
    Private Sub MenuStripApplicazioniAggiungiApplicazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripApplicazioniAggiungiApplicazione.Click
        Dim FinestraAggiungiApplicazione As New FormSoftwareAggiungiApplicazione350()

        ' Mostra il form come modale
        With FinestraAggiungiApplicazione
            If .ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal) Then
                ' Rilegge i dati della tabella
                CaricaTabellaSoftwareAsincrona()
            End If
        End With

    End Sub

    Private Sub MenuStripApplicazioniEliminaApplicazione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripApplicazioniEliminaApplicazione.Click
        ' Unlike the other SP instances here, this one also receives the server and database
        ' names.
        Dim LogiXSP As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim OggettoRiga As OggettoHardwareComponenteSoftware

        ' Deletes the application identified by the stored provider and description from the
        ' current hardware. ErroreProcedura is checked right after the call to decide between
        ' reloading and showing DescrizioneErrore.
        If GrigliaDatiVB.SelectedRows(0).Index >= 0 Then
            OggettoRiga = CType(GrigliaDatiVB.SelectedRows(0).Tag, OggettoHardwareComponenteSoftware)
            If MsgBox(My.Resources.Resources.Confermi_l_eliminazione_di_questa_applicazione, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Eliminazione_applicazione) = MsgBoxResult.Yes Then
                LogiXSP.SPHardwareComponenteSoftwareElimina(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, OggettoRiga.SoftwareProvider, OggettoRiga.Descrizione)
                If LogiXSP.ErroreProcedura = False Then
                    ' Avverte l'utente se è tutto OK
                    MsgBox(My.Resources.Resources.L_applicazione_è_stata_eliminata, MsgBoxStyle.Exclamation, My.Resources.Resources.Eliminazione_applicazione)

                    ' Aggiorna la tabella
                    CaricaTabellaSoftwareAsincrona()
                Else
                    ' Avverte l'utente se ci sono stati degli errori
                    MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the caller's fragments and flags, not the composed SQL, so the query can be rebuilt
    ''' when loaded. The window title is passed twice.
    ''' </summary>
    Private Sub MenuStripSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSalvaQuery.Click

        ' Stored Procedures
        Dim ModuliComuniQuery As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' Per prima cosa carica tutte le stringhe da inviare al metodo che salva il file
        Select Case TipoQueryCorrente_internal

            ' The standard and enterprise cases differ only in the query type written to the file.
            ' The six fixed arguments are passed as empty strings.
            Case TipoQueryHardwareSoftwareServizi.QueryStandard

                ModuliComuniQuery.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", StringaFromSQLMostraElementi_internal, StringaJoinSQLMostraElementi_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)

            Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                ModuliComuniQuery.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE_PER_SERVIZI_ENTERPRISE, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", StringaFromSQLMostraElementi_internal, StringaJoinSQLMostraElementi_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)
        End Select
    End Sub

    ''' <summary>
    ''' Writes the query to an XML file, then opens a new mail through COM automation with that file
    ''' attached. When running as administrator, only a message is shown.
    ''' </summary>
    Private Sub MenuStripInviaQueryA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuStripInviaQueryA.Click
        ' Funzione che apre Outlook ed aggiunge automaticamente il file xml in allegato
        ' ----------------------------------------------------------------------------------

        ' Stored Procedures
        Dim ModuliComuniQuery As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' Outlook
        Dim OutLookVersion As Short
        ' Declared without a type, so every member call on these objects is late-bound and
        ' resolved at run time.
        Dim ObjOutLookApplication
        Dim ObjOutLookMail
        Dim MailGenerica As String = ""

        ' Controlla se il programma è in esecuzione con privilegi amministrativi (in questo caso Outlook non si apre)
        If ModuliComuniQuery.IsAdministrator Then
            MsgBox(My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
        Else
            ' Per prima cosa carica tutte le stringhe da inviare al metodo che salva il file
            Select Case TipoQueryCorrente_internal

                Case TipoQueryHardwareSoftwareServizi.QueryStandard

                    ' The returned string is used as the path of the attachment.
                    MailGenerica = ModuliComuniQuery.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", StringaFromSQLMostraElementi_internal, StringaJoinSQLMostraElementi_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)

                Case TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                    MailGenerica = ModuliComuniQuery.SalvaQueryXMLPerAllegatoMail350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_APPLICAZIONI_SOFTWARE_PER_SERVIZI_ENTERPRISE, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", StringaFromSQLMostraElementi_internal, StringaJoinSQLMostraElementi_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)
            End Select

            ' Any failure here, including a missing mail client, becomes one message with the
            ' system's text.
            Try
                ' Late-bound COM creation through the Outlook.application ProgID.
                ObjOutLookApplication = CreateObject("Outlook.application")
                OutLookVersion = CShort(Val(ObjOutLookApplication.GetNameSpace("MAPI").Application.Version))
                ' Item type 0 creates a mail item.
                ObjOutLookMail = ObjOutLookApplication.createitem(0)
                ' Attachment type 1 attaches a copy of the file at the path returned above.
                ObjOutLookMail.Subject = My.Resources.Resources.Invio_query & ": " & TitoloFinestra_internal
                ' Allegato corrente
                ObjOutLookMail.Attachments.Add(MailGenerica, 1)

                ' Display opens the message for the user to complete and send; nothing is sent
                ' automatically.
                ObjOutLookMail.Display()
            Catch ex As Exception
                MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try
        End If
    End Sub

#Region "Gestione lingue"
    ''' <summary>
    ''' Runs on the first Show, so every visible text is set before any load changes the title.
    ''' </summary>
    Private Sub FormSoftwareElencoApplicazioniEreditato_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        GlobalizzaControlli()
    End Sub

    ''' <summary>
    ''' Sets the title and menu texts from the resources. The title later changes to the loading
    ''' text and then to the caller's title with the row count.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Elenco_applicazioni

        ' Links
        MenuStripApplicazioniMostraElementi.Text = My.Resources.Resources.Mostra_elementi
        ' Parent item of the save and send commands.
        MenuStripEsportaQuery.Text = My.Resources.Resources.Esporta_query
        MenuStripSalvaQuery.Text = My.Resources.Resources.Salva_come & " ..."
        MenuStripInviaQueryA.Text = My.Resources.Resources.Invia_a & " ..."

        MenuStripApplicazioniAggiorna.Text = My.Resources.Resources.Aggiorna
        MenuStripApplicazioniAggiungiApplicazione.Text = My.Resources.Resources.Aggiungi_applicazione
        MenuStripApplicazioniEliminaApplicazione.Text = My.Resources.Resources.Rimuovi_applicazione

    End Sub
#End Region

End Class

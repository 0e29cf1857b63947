Imports System.ComponentModel
Imports System.Data.SqlClient

''' <summary>
''' MDI child listing Windows services grouped by name, display name, start mode and logon account,
''' with drill-down to the hardware list, refresh, save and mail of the query. The query is
''' assembled from fixed parts chosen by the query type plus the FROM, JOIN and WHERE fragments the
''' caller passes in.
''' </summary>
Public Class FormServiziElencoServiziEreditato350

    '*************** CLASSE FormServiziElencoServiziEreditato350.vb *****************
	'*                                                                              *
	'*  CLASSE CHE DERIVA DA FORM MDICHILDGENERICO E RACCOGLIE GLI ELEMENTI COMUNI   *
	'* FRA TUTTI GLI OGGETTI CHE MOSTRANO ELENCHI DELLE SOFTWARE SPECIFICHE DI TIPO *
	'*           MS WINDOWS                                                         *
	'*                                                                              *
	'********************************************************************************

    '********************************************************************************
    '*                                                                              *
    '*                          VARIABILI DELLA CLASSE                              *
    '*                                                                              *
    '********************************************************************************

    'CONTROLLO INIZIALIZZATO
    Private SwControlloInizializzato_internal As Boolean = False

    'OGGETTO PER LE STORED PROCEDURES EREDITATE
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    'MODULO ICONE
    Private Icone_internal As IconeHardware.Icone

    'OGGETTO MODULO ICONE
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni

    'CONFIGURAZIONE LANLERIX
    Private ConfigurazioneLanleRix_internal As StoredProcedures.ConfigurazioneLanleRix = Nothing

    'TITOLO DELLA FINESTRA
    Private TitoloFinestra_internal As String = ""

    '********************************************************************************
    '*                                                                              *
    '*           NOMI DELLE COLONNE DELLA TABELLA DI VISUALIZZAZIONE                *
    '*                                                                              *
    '********************************************************************************

    Private Const NOME_COLONNA_QUANTITA_SERVIZI As String = "Quantità"
    ''' <summary>
    ''' These names are given to the columns in AggiungiTestataTabellaServizi and used to find
    ''' column indexes when a row is filled. They are not the SQL aliases.
    ''' </summary>
    Private Const NOME_COLONNA_SERVICE_NAME As String = "ServiceName"
    Private Const NOME_COLONNA_DISPLAY_NAME As String = "DisplayName"
    Private Const NOME_COLONNA_START_MODE As String = "StartMode"
    Private Const NOME_COLONNA_START_NAME As String = "StartName"

    '********************************************************************************
    '*                                                                              *
    '*                      COLONNE DELLA TABELLA DEI DATI                          *
    '*                                                                              *
    '********************************************************************************

    Private ColonnaQuantitàServizi_internal As New DataGridViewTextBoxColumn
    ''' <summary>
    ''' The service name cell is cast to DataGridViewImageAndTextCell when a row is filled, so this
    ''' column type must stay. The column objects are created once and re-added to the grid after
    ''' Columns.Clear on every load.
    ''' </summary>
    Private ColonnaServiceName_internal As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDisplayName_internal As New DataGridViewTextBoxColumn
    Private ColonnaStartMode_internal As New DataGridViewTextBoxColumn
    Private ColonnaStartName_internal As New DataGridViewTextBoxColumn

    '********************************************************************************
    '*                                                                              *
    '*          VARIABILI UTILIZZATE NEL CARICAMENTO DELLA TABELLA HARDWARE         *
    '*                                                                              *
    '********************************************************************************
    Private SwSelectWithDistinct_internal As Boolean = False

    'STRINGHE SQL PER LA GENERAZIONE DELLA QUERY
    Private StringaCountSQL_internal As String = ""
    ''' <summary>
    ''' Each of these holds a clause beginning with a space so they can be concatenated directly.
    ''' </summary>
    Private StringaQuerySQL_internal As String = ""
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    Private StringaGroupBySQL_internal As String = ""
    Private StringaOrderSQL_internal As String = ""

    'STRINGHE FROM, JOIN, WHERE SPECIFICHE PER LA QUERY CHE RISPONDO AP PERCHè SONO STATO CHIAMATO
    Private StringaFromSQLMostraElementi_internal As String = ""
    ''' <summary>
    ''' Caller filters for the drill-down. Only the WHERE part is appended when the hardware list is
    ''' opened; the FROM and JOIN parts are kept for saving the query.
    ''' </summary>
    Private StringaJoinSQLMostraElementi_internal As String = ""
    Private StringaWhereSQLMostraElementi_internal As String = ""

    'FLAG DI INCLUSIONE O ESCLUSIONE DELLA POSTAZIONE SPECIALE DI SCARICO NEI RISULTATI
    Private SwIncludiScarico_internal As Boolean

    'FLAG PER SISTEMI O CELLULARI
    Private SwIsHardware_internal As Boolean

    'GUID FILTRI ORGANIZZAZIONE  E HARDWARE
    Private SIDOrganizzazioneCorrente_internal As Guid
    Private SIDHardwareCorrente_internal As Guid

    ''' <summary>
    ''' Set only in EseguiClosing and never cleared in this class. Once a close is requested, the
    ''' loading loops stop and later loads leave the grid untouched.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    'BARRA DI CARICAMENTO
    Private ProgressBarCaricamentoDati_internal As ProgressBar

    'PROPRIETà PER MEMORIZZARE LA PRECEDENTE IMPOSTAZIONEDELLA BARRA DI CARICAMENTO
    Private ProgressBarMaximumSalvato_internal As Integer = 0

    'TIPO DI QUERY ATTUALMENTE SVOLTA
    Private TipoQueryCorrente_internal As StoredProcedures.TipoQueryHardwareSoftwareServizi

    ''' <summary>
    ''' Nothing is connected here. ShowNoDialogConDati has to run first so that server, database,
    ''' query type and fragments are set before any load or menu action.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    '********************************************************************************
    '*                                                                              *
	'*                          PROCEDURE DELLA CLASSE                              *
    '*                                                                              *
    '********************************************************************************

	'CONTROLLA SE IL CONTROLLO è STATO INIZIALIZZATO
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        ' Only the first call does the setup. Later calls keep the SP, icon and configuration
        ' objects built from the first server, database and timeout, though ShowNoDialogConDati
        ' overwrites the stored names right after.
        If SwControlloInizializzato_internal = False Then

            'POSSO ENTRARE NELLA PROCEDURA DA ALTRI METODI NELLA FASE TRANSITORIA
            'IN CUI GLI OGNETTI SONO STATI CREATI MA ANCORA NON SONO STATI

            'MEMORIZZO IL FLAG DI INIZIALIZZAZIONE COME ESEGUITO
            SwControlloInizializzato_internal = True

            'MEMORIZZO IL NOME DEL TIPO DI QUERY
            TipoQuerySQL_internal = LanleRix.ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_DEMONI

            'MEMORIZZO IL NOME DEL SERVER E DEL DATABASE
            NomeServer_internal = NomeServer
            ' ShowNoDialogConDati stores these again on every call, and that copy is the one later
            ' loads use.
            NomeDataBase_internal = NomeDatabase

            'MEMORIZZO IL TIMEOUT DI CONNESSIONE
            ConnectionTimeOut_internal = ConnectionTimeOut

            'APRO LO STRUMENTO PER LO STORED PROCEDURES
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            'APRO LO STRUMENTO PER LA GESTIONE DELLE ICONE
            Icone_internal = New IconeHardware.Icone

            'INIZIALIZZO IL MODULO DEI COMANDI COMUNI
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            'CARICO I DATI SULLA CONFIGURAZIONE LANLERIX
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer, NomeDatabase)

        End If

    End Sub

    'GESTISCE L'APERTURA DEL FORM CON LA VISUALIZZAZIONE DEI COMPONENTI HARDWARE
    'LE VERSIONI HANNO UN'IMPLEMENTAZIONE DIVERSA
    Public Overloads Function ShowNoDialogConDati(ByVal TipoQuery As StoredProcedures.TipoQueryHardwareSoftwareServizi, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal SwSelectWithDistinct As Boolean, ByVal StringaFrom As String, _
        ByVal StringaJoin As String, ByVal StringaWhere As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String, ByVal IncludiScarico As Boolean, ByVal IsHardware As Boolean, ByVal StringaFromSQLMostraElementi As String, _
        ByVal StringaJoinSQLMostraElementi As String, ByVal StringaWhereSQLMostraElementi As String, ByVal OrganizzazioneCorrente As Guid, ByVal HardwareCorrente As Guid) As Boolean

        'INIZIALIZZO IL CONTROLLO SE NON è STATO FATTO
        InizializzaControllo(Server, DataBase, ConnTimeOut)

		'SE NON C'è UNA QUERY IN ESECUZIONE
		If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'ASSEGNO IL TIPO DI QUERY CORRENTE
            TipoQueryCorrente_internal = TipoQuery

            'MEMORIZZO I PARAMETRI PER LA RICONNESSIONE
            NomeServer_internal = Server
            ' Overwrites the values from InizializzaControllo so later loads point at the server
            ' and database given now.
            NomeDataBase_internal = DataBase
            Me.ConnectionTimeOut_internal = ConnTimeOut

            'LEGGO LA VERSIONE DEL DATABASE PER LANCIARE TALE ELENCO
            Dim LogiXPMLeggiVersione As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

            'MEMORIZZO LA VERSIONE LANLERIX DEL DATABASE DA CONTROLLARE
            VersioneDataBase_internal = LogiXPMLeggiVersione.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            'MEMORIZZO IL VALORE DEL FLAG SWSELECTWITHDISTINCT
            SwSelectWithDistinct_internal = SwSelectWithDistinct

            'imposto la query di rimando
            Me.StringaFromSQL_internal = StringaFrom
            ' For MEDIAN the group by and order refer to QueryMediana, so StringaFrom must supply
            ' a source with that alias exposing ServiceName, DisplayName, StartMode and StartName.
            Me.StringaJoinSQL_internal = StringaJoin
            Me.StringaWhereSQL_internal = StringaWhere
            SwQuerySQLCollegata_internal = True

            'AGGIUNGO IL FLAG DI SCARICO
            SwIncludiScarico_internal = IncludiScarico

            'AGGIUNGO IL FLAG IS HARDWARE
            SwIsHardware_internal = IsHardware

            'AGGIUNGO LA GUID DELL'ORGANIZZAZIONE CORRENTE
            SIDOrganizzazioneCorrente_internal = OrganizzazioneCorrente

            'AGGIUNGO LA GUID DELL'HARDWARE CORRENTE
            SIDHardwareCorrente_internal = HardwareCorrente

            'MEMORIZZO LE STRINGHE CHE RISPONDO AP PERCHè SONO STATO CHIAMATO
            Me.StringaFromSQLMostraElementi_internal = StringaFromSQLMostraElementi
            ' Not used by the listing itself; kept for the drill-down WHERE and for saving and
            ' mailing.
            Me.StringaJoinSQLMostraElementi_internal = StringaJoinSQLMostraElementi
            Me.StringaWhereSQLMostraElementi_internal = StringaWhereSQLMostraElementi

            'MEMORIZZO IL RIFERIMENTO ALLA BARRA DI CARICAMENTO DEI DATI
            Me.ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

            'MEMORIZZO IL TITOLO DEL FORM
            Me.TitoloFinestra_internal = Titolo

			'VISUALIZZO IL FORM
			Me.Show()

			'La restituisco al chiamante
			ShowNoDialogConDati = True

        Else

            'VISUALIZZO UN MESSAGGIO A VIDEO PER AVVISARE DI AGIRE SU UN'ALTRA FINESTRA
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

            'La ritorno al chiamante
            ShowNoDialogConDati = False

        End If

    End Function

	'******************************************************************************
    '*                                                                            *
    '*         PROCEDURE EREDITATE DALLA CLASSE MDICHILDGENERICO                  *
    '*                                                                            *
    '******************************************************************************

    'LOAD DEL FORM PER IMPOSTARE ALCUNE PROPRIETà DELLA TABELLA
    'dati di default utili in contesto specifico
    Public Overrides Sub EseguiLoad()

        'Eseguo l'ereditato
        MyBase.EseguiLoad()

		'Imposto l'oggetto del form come Dato
        Me.Tag = LanleRix.TipoMDIChild.ELENCO_SERVIZI_DEMONI

        'CALCOLO LE DIMENSIONI INIZIALI DELLA FINESTRA
        CalcolaDimensioniInizialiFinestra()

        'imposto come menù contestuale delle righe quello delle reti
        GrigliaDatiVB.ContextMenuStrip = Me.ContextMenuStripServiziDemoni

        'NON CONSENTO AL FORM DI ORDINARE
        GrigliaDatiVB.AllowUserToOrderColumns = False

        'AZZERO TUTTI I DATI SULLA GRIGLIA
        GrigliaDatiVB.Rows.Clear()

        'AZZERO LE COLONNE
        GrigliaDatiVB.Columns.Clear()

        'RENDO VISIBILE LA GRIGLIA
        GrigliaDatiVB.Visible = True

    End Sub

    'GESTISCE LA RICHIESTA DI CHIUSURA DEL FORM
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)

        'ESEGUO QUANTO PREVISTO PER L'EREDITATO
        MyBase.EseguiClosing(sender, e)

        'PURE NELL CASO DI CLOSING IMPOSTATO VIENE TENTATA LA CHIUSURA
        SwRichiestaChiusuraForm_internal = True

        'AZZERO E NASCONDO LA BARRA DI CARICAMENTO
        ProgressBarCaricamentoDati_internal.Value = 0
        ' The bar is shared by reference with drill-down forms, so hiding it here also hides it
        ' for any of them still loading.
        ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

    'CARICA QUERY DI SELEZIONE
    Public Sub CaricaStringaSQLTabellaComponentiServizi()

        'EFFETTUO LE SELEZIONI A SECONDA DEL TIPO DI SOFTWARE CHE è ATTUALMENTE IN MEMORIA
        Select Case TipoQueryCorrente_internal

            'CASO DEL TIPO NORMALE
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                'QUERY DI CONTEGGIO SERVIZI
                StringaCountSQL_internal = "select count(distinct HardwareServizi.ServiceName) as QuantitàServizio"

                ' Column order is a contract with the reader loop, which reads by ordinal and
                ' ignores aliases: 0 count as Int32, 1 ServiceName, 2 DisplayName, 3 StartMode, 4
                ' StartName. The count query above counts distinct ServiceName only, while this
                ' one yields one row per grouped combination. For example, one service seen with
                ' two start modes counts as 1 there but gives 2 rows here.
                StringaQuerySQL_internal = "select count(*) as QuantitàServizio, HardwareServizi.ServiceName, HardwareServizi.DisplayName, upper(HardwareServizi.StartMode), lower(HardwareServizi.StartName)"

                'GROUP BY PER FILTRARE TEORICAMENTE TUTTI I DATI
                StringaGroupBySQL_internal = " group by HardwareServizi.ServiceName, HardwareServizi.DisplayName, HardwareServizi.StartMode, HardwareServizi.StartName"

                'ORDINAMENTO
                StringaOrderSQL_internal = " order by HardwareServizi.ServiceName, HardwareServizi.DisplayName"

                'OPERAZIONI IN CASO DI QUERY MEDIAN
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                'QUERY DI CONTEGGIO
                StringaCountSQL_internal = "select count(*) as QuantitàServizio"

                'QUERY BASE DA CUI EFFETTUARE LA SELEZIONE DEI DATI
                StringaQuerySQL_internal = "select count(*), ServiceName, DisplayName, StartMode, StartName"

                'GROUP BY SULLA QUERY INNESTATA
                StringaGroupBySQL_internal = " group by QueryMediana.ServiceName, QueryMediana.DisplayName, QueryMediana.StartMode, QueryMediana.StartName"

                'ORDINAMENTO
                StringaOrderSQL_internal = "  order by QueryMediana.ServiceName, QueryMediana.DisplayName"

        End Select

    End Sub

    'CARICA ELENCO DEI SERVIZI DEMONI COMPLETO
    Public Sub CaricaTabellaServiziDemoniAsincrona()

        ' The same command, reader and IAsyncResult variables serve the count query and then the
        ' list query.
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim Result As SqlDataReader
        Dim ErroreSuComando As Boolean

        'NUMERO DI SERVIZI
        Dim NumeroServizi As Integer = 0

        'DICHIARO TUTTE LE VARIABILI CHE RICEVERò STRINGA
        Dim QuantitàServizi As Integer = 0
        Dim ServiceName As String = ""
        Dim DisplayName As String = ""
        Dim StartMode As String = ""
        Dim StartName As String = ""

        'DICHIARO LA VARIABILE ID
        Dim IDDato As Long

        'VARIABILE INDICE
        Dim Index As Integer

        'STUMENTO DI SUPPORTO PER LE STORED PROCEDURES
        Dim LogiXPMFiltri As New StoredProcedures.SP(ConnectionTimeOut_internal)

        ' si crea una variabile temporale
        Dim sw As New Stopwatch

        ' Elapsed time as mm:ss from Elapsed.Minutes and Elapsed.Seconds, e.g. 75 s gives "01:15".
        ' Minutes covers 0 to 59 only, so 61 minutes shows as "01".
        Dim strMinuti As String = ""

        'DICHIARO LA STRINGA DI ERRORE
        Dim stringaErrore As String

        'RIFERIMENTO AL COMANDO ASINCRONO
        Dim ComandoSQL As IAsyncResult

        'SE NON C'è UNA QUERY GIA ATTIVA
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'MEMORIZZO IL FLAG PER EVITARE CHE LA QUERY MEDIAN VENGA RILANCIATA
            SwCaricamentoGrigliaDatiInEsecuzione_internal = True

            'CREO UN NUOVO MODULO CHE MI GESTISCA LE ICONE
            Icone_internal = New IconeHardware.Icone

            'RESETTO LA GRIGLIA DATI VISUALIZZATA
            GrigliaDatiVB.Rows.Clear()

            'CARICA LA STRINGA SQL DA EFFETTUARE PER LEGGERE I SERVIZI
            CaricaStringaSQLTabellaComponentiServizi()

            'IMPOSTO LA TABELLA CON LE GIUSTE COLONNE
            AggiungiTestataTabellaServizi()

            'AGGIUNGO LE PARTI DELLA QUERY DI RIMANDO
            StringaCountSQL_internal = StringaCountSQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal
            ' The fixed select, group by and order parts are rebuilt by
            ' CaricaStringaSQLTabellaComponentiServizi just above, before the caller's fragments
            ' are appended, so a refresh never appends them twice. The order is select, from,
            ' join, where, group by, order; the count query takes no group by or order. Every
            ' fragment must begin with a space, e.g. "select count(*) as QuantitàServizio" & "
            ' from Hardware" & " inner join ..." & " where ...".
            StringaQuerySQL_internal = StringaQuerySQL_internal & StringaFromSQL_internal & StringaJoinSQL_internal & StringaWhereSQL_internal & StringaGroupBySQL_internal & StringaOrderSQL_internal

            'CREO UN NUOVO OGGETTO CONNESSIONE PER LA RICONNESSIONE A SQL SERVER
            Connessione = New SqlConnection(LogiXPMFiltri.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            'LO APRO TENTANDO UNA CONNESSIONE
            Try

                'APRO LA CONNESSIONE
                Connessione.Open()

            Catch EccezioneAperturaRS As Exception

                'ESCO CON UN ERRORE
                ErroreSuComando = True

                'SEGNALO L'ERRORE SE IL FORM NON è IN CHIUSURA O NON LO DEVO IGNORARE
                stringaErrore = EccezioneAperturaRS.Message
                MsgBox(stringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Try

            'PROSEGUO SOLO IN CASO DI ASSENZA DI ERRORE NELLA CONNESSIONE
            If ErroreSuComando = False Then

                'CREO IL COMANDO DI CONTEGGIO SULLA CONNESSIONE APERTA
                Comando = New SqlCommand(StringaCountSQL_internal, Connessione)

                'INIZIO L'ESECUZIONE DEL COMANDO ASINCRONO
                Try

                    'lANCIO IL COMANDO IN MODO ASINCRONO
                    'E PRENDO IL RIFERIMENTO PER TENERE SOTTO CONTROLLO LA SUA ESECUZIONE
                    ComandoSQL = Comando.BeginExecuteReader

                Catch exceptionRs As Exception

                    'SEGNALO L'ERRORE
                    ErroreSuComando = True

                    'EMETTO MESSAGGIO D'ERRORE
                    MsgBox(exceptionRs.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End Try

                'SE NON HO AVUTO ALCUN ERRORE
                If ErroreSuComando = False Then

                    'ATTENDO CHE IL COMANDO VENGA TERMINATO
                    While ComandoSQL.IsCompleted = False

                        ' Pumps messages so the window stays usable while the count query runs.
                        ' This wait does not test SwRichiestaChiusuraForm_internal, so the count
                        ' query always completes before a close request is seen. A refresh clicked
                        ' during pumping is turned away by
                        ' SwCaricamentoGrigliaDatiInEsecuzione_internal.
                        System.Windows.Forms.Application.DoEvents()

                    End While

                    'ORA LANCIARE UNA SINCRONIZZAZIONE DI CARICAMENTO DATI SULL'APPLICAZIONE SCADUTI
                    Try

                        'LEGGO IL RISULTATO DEL PRELEVAMENTO DEL DATO SULL'OGGETTO DATAREADER
                        Result = Comando.EndExecuteReader(ComandoSQL)

                    Catch exceptionRs As Exception

                        'SEGNALO L'ERRORE
                        ErroreSuComando = True

                        'SEGNALO L'ERRORE SE IL FORM NON è IN CHIUSURA O NON LO DEVO IGNORARE
                        stringaErrore = exceptionRs.Message
                        MsgBox(stringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End Try

                    'PROSEGUO SOLO IN ASSENZA DI ERRORI
                    If ErroreSuComando = False Then

                        ' When the count reader has no row, the load ends here with the bar
                        ' maximum at 0 and the list query is not run.
                        With Result

                            'CAUSA UN BOOMERANG SUL CONTROLLO QUERY SOLO IN PRESENZA DI DATI
                            If .HasRows Then

                                'LEGGO i dati relativi al numero di servizi
                                .Read()

                                'MEMORIZZO I DATI SUL NUMERO DI SERVIZI TROVATI
                                NumeroServizi = .GetInt32(0)

                                'MEMORIZZO I DATI SULLA PROGRESS BAR
                                ProgressBarCaricamentoDati_internal.Maximum = NumeroServizi

                                'MEMORIZZO I DATI ORIGINALI SUL MASSIMO DELLA BARRA DI CARICAMENTO
                                ProgressBarMaximumSalvato_internal = NumeroServizi

                            Else

                                'SEGNALO L'ERRORE SE IL FORM NON è IN CHIUSURA O NON LO DEVO IGNORARE
                                ErroreSuComando = True

                                'TUTTAGLI COME NESSUN DATO CARICATO
                                NumeroServizi = 0

                                'MEMORIZZO I DATI SULLA PROGRESS BAR
                                ProgressBarCaricamentoDati_internal.Maximum = 0

                                'MEMORIZZO I DATI ORIGINALI SUL MASSIMO DELLA BARRA DI CARICAMENTO
                                ProgressBarMaximumSalvato_internal = 0

                            End If

                            'CHIUDO L'OGGETTO DATAREADER
                            .Close()

                        End With

                        'PROSEGUO SE NON CI SONO ERRORI
                        If ErroreSuComando = False Then

                            'CREO UN NUOVO OGGETTO COMANDO PER RECUPERARE L'ELENCO DEI SERVIZI
                            Comando = New SqlCommand(StringaQuerySQL_internal, Connessione)

                            'IMPOSTO A 0 IL TIMEOUT DEL COMANDO
                            Comando.CommandTimeout = 0

                            'INIZIO L'ESECUZIONE DEL COMANDO ASINCRONO
                            Try

                                'lANCIO IL COMANDO IN MODO ASINCRONO
                                'E PRENDO IL RIFERIMENTO PER TENERE SOTTO CONTROLLO LA SUA ESECUZIONE
                                ComandoSQL = Comando.BeginExecuteReader

                            Catch exceptionRs As Exception

                                'SEGNALO L'ERRORE
                                ErroreSuComando = True

                                'EMETTO MESSAGGIO D'ERRORE
                                MsgBox(exceptionRs.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

                            End Try

                            'PROSEGUO SOLO IN CASO DI ASSENZA DI ERRORI NEL LANCIO DEL COMANDO
                            If ErroreSuComando = False Then

                                'FORZO L'AGGIORNAMENTO DELLA INTERFACCIA UTENTE PER AFFERMARE CHE SIAMO IN CARICAMENTO
                                System.Windows.Forms.Application.DoEvents()

                                'SCRIVO "TITOLO - IN CARICAMENTO" DINAMICAMENTE
                                Me.Text = My.Resources.Elenco_servizi & " - " & My.Resources.Caricamento_in_corso

                                'Comincio a contare il tempo 
                                sw.Start()

                                ''ATTENDO CHE IL COMANDO VENGA TERMINATO
                                While ComandoSQL.IsCompleted = False And SwRichiestaChiusuraForm_internal = False

                                    ' The title and message pump are refreshed only on passes
                                    ' where the elapsed milliseconds are an exact multiple of 500,
                                    ' e.g. at 500 or 1000 ms.
                                    If sw.ElapsedMilliseconds Mod 500 = 0 Then

                                        'calcola quanti minuti ci sono
                                        strMinuti = Strings.Right("00" & sw.Elapsed.Minutes, 2)

                                        'aggiungo un 0 davanti ai secondi se minori di 10
                                        strMinuti += ":" & Strings.Right("00" & sw.Elapsed.Seconds, 2)

                                        'AGGIORNO L'INTERFACCIA GRAFICA
                                        Me.Text = My.Resources.Elenco_servizi & " - " & My.Resources.Caricamento_in_corso & " (" & strMinuti & ")"

                                        'FORZO LO STESSO L'AGGIORNAMENTO DELLA INTERFACCIA UTENTE PER USCIRE DAL LOOP
                                        System.Windows.Forms.Application.DoEvents()

                                    End If

                                End While

                                'PROSEGUO SE NON SONO IN TERMINAZIONE
                                If SwRichiestaChiusuraForm_internal = False Then

                                    'TENTO DI RECUPERARE I DATI NEL COMANDO SERVERSIDE
                                    Try

                                        'LEGGO IL RISULTATO DEL PRELEVAMENTO DEL DATO SULL'OGGETTO DATAREADER
                                        Result = Comando.EndExecuteReader(ComandoSQL)

                                    Catch exceptionRs As Exception

                                        'SEGNALO L'ERRORE
                                        ErroreSuComando = True

                                        'SEGNALO L'ERRORE SE IL FORM NON è IN CHIUSURA O NON LO DEVO IGNORARE
                                        stringaErrore = exceptionRs.Message
                                        MsgBox(stringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                    End Try

                                    'PROSEGUO SOLO IN ASSENZA DI ERRORI E SE IL FORM NON DOVREBBE ESSERE CHIUSO
                                    If ErroreSuComando = False Then

                                        'PROSEGUO CON LA CREAZIONE DELL'ELENCO
                                        With Result

                                            'INCREMENTO IN CASO DI DATI TROVATI
                                            If .HasRows Then

                                                'IMPOSTO LA PROGRESS BAR A 0
                                                IDDato = 0

                                                'AGGIORNO IL VALORE DELLA BARRA DI CARICAMENTO A 0
                                                ProgressBarCaricamentoDati_internal.Value = IDDato

                                                'RENDO VISIBILE LA BARRA DI CARICAMENTO
                                                ProgressBarCaricamentoDati_internal.Visible = True

                                                'CICLO FINCHè CI SONO DATI
                                                Try
                                                    ' Rows keep being read after a close request but are
                                                    ' skipped, so the reader is drained before it is
                                                    ' closed. Because the count counts services and not
                                                    ' rows, IDDato can pass the bar maximum; the bar
                                                    ' value is only set while IDDato <= Maximum.
                                                    While .Read

                                                        'SOLO SE IL FORM NON DEVE ESSERE CHIUSO
                                                        If SwRichiestaChiusuraForm_internal = False Then

                                                            'OGNI 30 DATI RALLENTO
                                                            If IDDato Mod 30 = 0 Then

                                                                ' Messages are pumped on rows 0, 30, 60 and so on,
                                                                ' keeping the window responsive without pumping on
                                                                ' every row. Pumped messages can run EseguiClosing,
                                                                ' so the close flag is tested again right after.
                                                                ' Maximum is then put back from
                                                                ' ProgressBarMaximumSalvato_internal because the
                                                                ' same bar is handed to drill-down forms, which may
                                                                ' have changed it meanwhile.
                                                                System.Windows.Forms.Application.DoEvents()

                                                            End If

                                                            'SE SONO SICURO CHE IL FORM NON SIA IN CHIUSURA E DEL RALLENTAMENTO INDICATO NON CE NE SIA BISOGNO
                                                            If SwRichiestaChiusuraForm_internal = False Then

                                                                'descrivio i dati passati da lettura utente
                                                                ProgressBarCaricamentoDati_internal.Maximum = ProgressBarMaximumSalvato_internal

                                                                'RENDO VISIBILE LA BARRA DI CARICAMENTO
                                                                ProgressBarCaricamentoDati_internal.Visible = True

                                                            End If

                                                            'RESETTO L'INDEX
                                                            Index = 0

                                                            'Leggo i dati 
                                                            QuantitàServizi = .GetInt32(Index)

                                                            'INCREMENTO L'INDEX PER IL PROSSIMO DATO
                                                            Index += 1

                                                            ' GetString throws on a NULL value. The Try around
                                                            ' the loop then shows the message and stops reading,
                                                            ' keeping the rows already added. All four text
                                                            ' fields are trimmed.
                                                            ServiceName = Trim(.GetString(Index))

                                                            'INCREMENTO L'INDEX PER IL PROSSIMO DATO
                                                            Index += 1

                                                            DisplayName = Trim(.GetString(Index))

                                                            'INCREMENTO L'INDEX PER IL PROSSIMO DATO
                                                            Index += 1

                                                            StartMode = Trim(.GetString(Index))

                                                            'INCREMENTO L'INDEX PER IL PROSSIMO DATO
                                                            Index += 1

                                                            StartName = Trim(.GetString(Index))

                                                            'AGGIUNGO LA RIGA DEL SERVIZIO LETTO SULLA TABELLA
                                                            AggiungiRigaTabellaServiziDemoni(QuantitàServizi, ServiceName, DisplayName, StartMode, StartName)

                                                            'AUMENTO L'ID
                                                            IDDato += 1

                                                            'SOLO SE IL FORM NON DEVE ESSERE CHIUSO
                                                            If SwRichiestaChiusuraForm_internal = False Then

                                                                'IMPOSTO L'AVANZAMENTO DELLA BARRA DI CARICAMENTO DATI
                                                                If IDDato <= ProgressBarCaricamentoDati_internal.Maximum Then

                                                                    'AGGIORNO IL VALORE DELLA BARRA DI CARICAMENTO
                                                                    ProgressBarCaricamentoDati_internal.Value = IDDato

                                                                    'SCRIVO "TITOLO - IN CARICAMENTO" DINAMICAMENTE
                                                                    strMinuti = Strings.Right("00" & sw.Elapsed.Minutes, 2)

                                                                    'aggiungo un 0 davanti ai secondi se minori di 10
                                                                    strMinuti += ":" & Strings.Right("00" & sw.Elapsed.Seconds, 2)

                                                                    'AGGIORNO L'INTERFACCIA GRAFICA
                                                                    Me.Text = My.Resources.Elenco_servizi & " - " & My.Resources.Caricamento_in_corso & " (" & strMinuti & ")"

                                                                End If

                                                            End If

                                                        End If

                                                    End While
                                                Catch eccezione As Exception

                                                    'VISUALIZZO IL MESSAGGIO D'ERRORE
                                                    MsgBox(eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)


                                                End Try

                                            End If

                                            'CHIUDO IL DATAREADER
                                            .Close()

                                        End With

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

                'CHIUSURA DELLA CONNESSIONE SQL CHE ERA RIMASTA APERTA
                Connessione.Close()

                'SE NESSUNO MI HA MESSO CHIUDI
                If SwRichiestaChiusuraForm_internal = False Then

                    'RIDIMENSIONO LE COLONNE DELLA GRIGLIA IN BASE AL CONTENUTO
                    GrigliaDatiVB.AutoResizeColumns()

                    'FINALMENTE SIAMO AL CARICAMENTO DEI DATI TERMINATO
                    Me.Text = TitoloFinestra_internal & " (" & IDDato & " " & My.Resources.Elementi.ToLower & ")"

                    'AZZERO E NASCONDO LA BARRA DI CARICAMENTO
                    ProgressBarCaricamentoDati_internal.Visible = False

                End If

                'blocco lo stopwatch
                sw.Stop()

            End If

            'MEMORIZZO IL FLAG PER EVITARE CHE LA QUERY MEDIAN VENGA RILANCIATA
            SwCaricamentoGrigliaDatiInEsecuzione_internal = False

        Else

            'VISUALIZZO UN MESSAGGIO A VIDEO PER AVVISARE DI AGIRE SU UN'ALTRA FINESTRA
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

    End Sub

    'CREA LA TESTATA DELLA TABELLA DELLE OCCORRENZE
    Public Sub AggiungiTestataTabellaServizi()

        'AZZERO TUTTE LE COLONNE DELLA GRIGLIA
        GrigliaDatiVB.Columns.Clear()

        'IMPOSTO LE PROPRIETà DELLE COLONNE DELLA GRIGLIA
        'COLONNA QUANTITà
        With ColonnaQuantitàServizi_internal

            ' Int32 value type makes sorting numeric; the format shows 12345 as 12,345 with the
            ' current culture's group separator.
            .ValueType = New Int32().GetType

            'formt
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = "#,##0"
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .HeaderText = My.Resources.Quantità
            .Name = FormServiziElencoServiziEreditato350.NOME_COLONNA_QUANTITA_SERVIZI
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With

        'lO AGGIUNGO PER ULTIMO
        GrigliaDatiVB.Columns.Add(ColonnaQuantitàServizi_internal)

        'COLONNA SERVICE NAME
        With ColonnaServiceName_internal

            .ValueType = New String("").GetType

            'formt
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Nome
            .Name = FormServiziElencoServiziEreditato350.NOME_COLONNA_SERVICE_NAME
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With

        'lO AGGIUNGO PER ULTIMO
        GrigliaDatiVB.Columns.Add(ColonnaServiceName_internal)

        'COLONNA DISPLAY NAME
        With ColonnaDisplayName_internal

            .ValueType = New String("").GetType

            'formt
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Descrizione
            .Name = FormServiziElencoServiziEreditato350.NOME_COLONNA_DISPLAY_NAME
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With

        'lO AGGIUNGO PER ULTIMO
        GrigliaDatiVB.Columns.Add(ColonnaDisplayName_internal)


        'COLONNA STARTMODE
        With ColonnaStartMode_internal

            .ValueType = New String("").GetType

            'formt
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Avviamento
            .Name = FormServiziElencoServiziEreditato350.NOME_COLONNA_START_MODE
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With

        'lO AGGIUNGO PER ULTIMO
        GrigliaDatiVB.Columns.Add(ColonnaStartMode_internal)

        'COLONNA STARTNAME
        With ColonnaStartName_internal

            .ValueType = New String("").GetType

            'formt
            .DefaultCellStyle.Font = New Font(GrigliaDatiVB.Font, GrigliaDatiVB.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft

            .HeaderText = My.Resources.Avvia_come
            .Name = FormServiziElencoServiziEreditato350.NOME_COLONNA_START_NAME
            .Visible = True
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic

        End With

        'lO AGGIUNGO PER ULTIMO
        GrigliaDatiVB.Columns.Add(ColonnaStartName_internal)

    End Sub

    'AGGIUNGI UNA RIGA NELLA TABELLA DEI SERVIZI AL TERMINE DELLA TABELLA VISUALIZZATA
    Public Sub AggiungiRigaTabellaServiziDemoni(ByVal QuantitàServizi As Integer, ByVal ServiceName As String, ByVal DisplayName As String, ByVal StartMode As String, ByVal StartName As String)

        ' Position of the new row, used with the column names to address each cell.
        Dim index As Integer

        'PROSEGUO SOLO IN ASSENZA DI UNA RICHIESTA DI CHIUSURA DEL FORM
        If SwRichiestaChiusuraForm_internal = False Then

            'LA RIGA é QUEL VALUTATO AGGIUNTO PER ULTIMO SULLA TABELLA
            index = GrigliaDatiVB.Rows.Add()

            ' The row Tag carries the four grouping values for the drill-down; the count lives
            ' only in the cell.
            With GrigliaDatiVB.Rows.Item(index)

                Dim RigaHardwareCorrente As New LanleRix.StoredProcedures.OggettoHardwareServizioDemone

                'IMPOSTO I DATI PER IL SERVIZIO DEMONE CORRENTE
                RigaHardwareCorrente.ServiceName = ServiceName
                ' For NORMALE the Tag holds the values as selected, StartMode in upper case and
                ' StartName in lower case. The drill-down WHERE compares them literally.
                RigaHardwareCorrente.DisplayName = DisplayName
                RigaHardwareCorrente.StartMode = StartMode
                RigaHardwareCorrente.StartName = StartName

                'ASSEGNO I DATI AL ROWTAG
                .Tag = RigaHardwareCorrente

            End With

            'POPOLO I DATI DELLA GRIGLIA RIPESCANDO LA RIGA APPENA INSERITA
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_QUANTITA_SERVIZI).Index, index).Value = QuantitàServizi

            'IMPOSTO IL NOME DEL SERVIZIO E L'ICONA
            CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_SERVICE_NAME).Index, index), LanleRix.ImageControls.DataGridViewImageAndTextCell).Testo = ServiceName

            'IMPOSTO l'ICONA DEL SERVIZIO
            CType(GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_SERVICE_NAME).Index, index), LanleRix.ImageControls.DataGridViewImageAndTextCell).Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SERVIZIO_WINDOWS)

            GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_DISPLAY_NAME).Index, index).Value = DisplayName

            GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_START_MODE).Index, index).Value = StartMode

            ' After this, columns are resized only when the new row falls within the visible rows,
            ' so off-screen rows do not each cost a resize. The resize after loading covers the
            ' rest.
            GrigliaDatiVB.Item(GrigliaDatiVB.Columns(NOME_COLONNA_START_NAME).Index, index).Value = StartName

            'AUTOADATTO LA LARGHEZZA COLONNA NEL CASO ESISTANO DATI VISIBILI CHE POTREBBERO CAMBIARE CON L'AGGIUNTA
            If index <= GrigliaDatiVB.FirstDisplayedScrollingRowIndex + GrigliaDatiVB.DisplayedRowCount(False) Then

                'RIDIMENSIONO LE COLONNE DELLA GRIGLIA IN BASE AL CONTENUTO
                GrigliaDatiVB.AutoResizeColumns()

            End If

        End If

    End Sub

    ''' <summary>
    ''' A click selects the row under the pointer, so the context menu acts on that row. On the
    ''' header or an empty area RowIndex is -1 and Mostra elementi is disabled.
    ''' </summary>
    Public Overrides Sub EseguiGrigliaDatiVBMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        'ESEGUO L'EVENTO EREDITATO NELLA CLASSE PADRE
        MyBase.EseguiGrigliaDatiVBMouseDown(sender, e)

        'RECUPERO L'OGGETTO HARDWARE CORRENTE
        Dim CorrenteHitTestInfo As DataGridView.HitTestInfo = GrigliaDatiVB.HitTest(e.X, e.Y)

        'FOCALIZZO IL FORM SE NON LO ERA
        Me.Select()

        'SE SONO SU UNA RIGA CHE CONTIENE DATI
        If CorrenteHitTestInfo.RowIndex >= 0 Then

            'STAVA SOPRA LA RIGA DEI TITOLI SI IMPOSTA IL GRUPPO DI PROGRAMMI A QUELLO CLICCATO
            GrigliaDatiVB.ClearSelection()

            'SELEZIONO LA RIGA VISUALIZZATA
            GrigliaDatiVB(CorrenteHitTestInfo.ColumnIndex, CorrenteHitTestInfo.RowIndex).OwningRow.Selected = True

            ' The current cell is set too, so the grid's current row matches the selected one.
            GrigliaDatiVB.CurrentCell = GrigliaDatiVB(CorrenteHitTestInfo.ColumnIndex, CorrenteHitTestInfo.RowIndex)

            'ABILITO IL MENU CONTESTUALE
            MenuStripServiziMostraElementi.Enabled = True

        Else

            'DISABILITO IL MENU CONTESTUALE
            MenuStripServiziMostraElementi.Enabled = False

        End If

    End Sub

    'APRO UNA FINESTRA CON L'ELENCO DEGLI ELEMENTI DEL GRUPPO ATTUALMENTE IN ESECUZIONE
    Private Sub MenuStripServiziMostraElementi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripServiziMostraElementi.Click

        Dim SwIsHardware As Boolean = False
        Dim StringaFromSQL As String = ""
        Dim StringaJoinSQL As String = ""
        Dim StringaWhereSQL As String = ""
        Dim Titolo As String = ""

        Dim NuovoHardwareCorrente As LanleRix.StoredProcedures.OggettoHardwareServizioDemone

        ' Used to pass each grouping value through FormattaStringaPerQuerySQL before it is placed
        ' between quotes in the WHERE.
        Dim logixpmfiltri As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        'ESEGUO L'APERTURA SOLO SE QUALCOSA è GIA SELEZIONATO E NON CI SONO QUERY IN ESECUZIONE
        If GrigliaDatiVB.SelectedRows.Count > 0 AndAlso GrigliaDatiVB.SelectedRows(0).Index >= 0 Then

            'RECUPERO L'HARDWARE CORRENTE
            NuovoHardwareCorrente = Me.GrigliaDatiVB.SelectedRows(0).Tag

            'ESEGUO UNA QUERY MEDIAN SOLO SE ANCHE L'utente LO RICHIEDE VISTO IL TEMPO DI ESECUZIONE
            If MsgBox(My.Resources.Questa_è_una_lista_che_può_richiedere_molto_tempo_per_essere_elaborata_Vuoi_procedere, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = vbYes Then

                'EFFETTUO LE SELEZIONI A SECONDA DEL TIPO DI QUERY CHE è STATA EFFETTUATA
                Select Case TipoQueryCorrente_internal

                    'CASO DI QUERY NORMALE
                    Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                        ' Both branches open the list as systems, whatever SwIsHardware_internal
                        ' this form received.
                        SwIsHardware = True

                        ' carichiamo la stringa from da agginugere alla query di rimando

                        'TABELLA FROM PRINCIPALE
                        StringaFromSQL = " from Hardware"

                        'INNER JOIN DI INTERESSE PER FILTRARE ORGANIZZAZIONE
                        StringaJoinSQL = " inner join Organizzazioni"
                        ' Every join matches on SIDOrganizzazione as well as the row key, so
                        ' hardware, station and service rows pair only within the same
                        ' organization.
                        StringaJoinSQL = StringaJoinSQL & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        StringaJoinSQL = StringaJoinSQL & " inner join Postazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        StringaJoinSQL = StringaJoinSQL & " inner join HardwareServizi"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"

                        'CONDIZIONI RENTADOR
                        StringaWhereSQL = " where upper(HardwareServizi.ServiceName) = upper('" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.ServiceName) & "')"

                        ' ServiceName is compared case-insensitively through upper on both sides.
                        ' DisplayName, StartMode and StartName are compared as stored, under the
                        ' column collation.
                        StringaWhereSQL = StringaWhereSQL & "   and HardwareServizi.DisplayName = '" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.DisplayName) & "'"

                        StringaWhereSQL = StringaWhereSQL & "   and HardwareServizi.StartMode = '" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.StartMode) & "'"

                        StringaWhereSQL = StringaWhereSQL & "   and HardwareServizi.StartName = '" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.StartName) & "'"

                        'AGGIUNGO, SE SPECIFICATA, LA CONDIZIONE DI ESCLUSIONE AD UNA POSTAZIONE PARTICOLARE
                        If SwIncludiScarico_internal = False Then

                            ' Without IncludiScarico, the station
                            ' ModuloInizio.GUID_POSTAZIONE_SCARICO_250 is left out, written as a
                            ' quoted GUID literal.
                            StringaWhereSQL = StringaWhereSQL & "   and Hardware.SIDPostazione <> '" & ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        End If

                        'AGGIUNGO LE CONDIZIONI SPECIFICHE DEL CHIAMANTE
                        StringaWhereSQL = StringaWhereSQL & StringaWhereSQLMostraElementi_internal

                        'NUOVO LANCIO AD UN'ALTRO FORM CON L'ELENCO DEGLI HARDWARE
                        'FORZO IL CAMBIAMENTO DEL CURSORE MOUSE PER EVIDENZIARE CHE STO EFFETTUANDO UN'OPERAZIONE CON TIMEOUT DI CONNESSIONE ABBASTANZA LUNGHI MA NON PER TUTTO IL GIRO
                        System.Windows.Forms.Application.DoEvents()
                        ' The cursor is put back to Default after the child form returns, whether
                        ' or not it accepted the data.
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        'CREO L'OGGETTO DEL FORM DA BLOCCARE SULL'INIT APPLICAZIONI
                        Dim FormElencoHardware As New FormElencoHardwareEreditato350

                        'INDICO IL FORM LANLERIX COME PARENTE DEL APPLICAZIONI SCADUTE
                        FormElencoHardware.MdiParent = FinestraMDIMain_global

                        'MEMORIZZO IL TITOLO DEL CONTROLLO DA APRIRE
                        Titolo = My.Resources.Elenco_sistemi_per_applicazione & " " & NuovoHardwareCorrente.DisplayName

                        'CARICO LA GRIGLIA CON I DATI SULL'ELENCO DEI COMPONENTI COLLEGATI
                        'NEL CASO DI ESECUZIONE DELL'INSERIMENTO SULLA BARRA DELLE QUERY AVVIO LA QUERY IN MODO ASINCRONO
                        If FormElencoHardware.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SwIsHardware, _
                            StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati_internal, Titolo, FinestraMDIMain_global.Asset1, False) Then

                            'COMINCIO IL CARICAMENTO DEI DATI
                            System.Windows.Forms.Application.DoEvents()
                            FormElencoHardware.Focus()
                            ' Loading starts only when the child accepted the data. The same
                            ' progress bar object is handed over.
                            FormElencoHardware.CaricaTabellaHardwareAsincrona()

                        End If

                        'RIMETTO TUTTO OK E CARICO IL NUOVO FORM
                        FinestraMDIMain_global.Cursor = Cursors.Default

                        'OPERAZIONI IN CASO DI QUERY MEDIAN
                    Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                        SwIsHardware = True

                        ' carichiamo la stringa from da agginugere alla query di rimando

                        'TABELLA FROM PRINCIPALE
                        StringaFromSQL = " from Hardware"

                        'INNER JOIN DI INTERESSE PER FILTRARE ORGANIZZAZIONE
                        StringaJoinSQL = " inner join Organizzazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"

                        'AGGIUNGO LE INFORMAZIONI PER ASSOCIARE LA POSTAZIONE CORRENTE A CUI APPARTINE L'HARDWARE
                        StringaJoinSQL = StringaJoinSQL & " inner join Postazioni"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "   and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                        ' Only the MEDIAN branch adds this join, so only hardware that has rows in
                        ' this table is listed.
                        StringaJoinSQL = StringaJoinSQL & " inner join SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "   and Hardware.SIDHardware = SEGruppiDiServiziServiziEnterpriseGruppiDiOggettiOggettiHardware.SIDHardware)"

                        StringaJoinSQL = StringaJoinSQL & " inner join HardwareServizi"
                        StringaJoinSQL = StringaJoinSQL & "   on (Hardware.SIDOrganizzazione = HardwareServizi.SIDOrganizzazione"
                        StringaJoinSQL = StringaJoinSQL & "   and Hardware.SIDHardware = HardwareServizi.SIDHardware)"

                        'CONDIZIONI RENTADOR
                        StringaWhereSQL = " where upper(HardwareServizi.ServiceName) = upper('" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.ServiceName) & "')"

                        StringaWhereSQL = StringaWhereSQL & "   and HardwareServizi.DisplayName = '" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.DisplayName) & "'"

                        StringaWhereSQL = StringaWhereSQL & "   and HardwareServizi.StartMode = '" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.StartMode) & "'"

                        StringaWhereSQL = StringaWhereSQL & "   and HardwareServizi.StartName = '" & logixpmfiltri.FormattaStringaPerQuerySQL(NuovoHardwareCorrente.StartName) & "'"

                        'AGGIUNGO, SE SPECIFICATA, LA CONDIZIONE DI ESCLUSIONE AD UNA POSTAZIONE PARTICOLARE
                        If SwIncludiScarico_internal = False Then

                            StringaWhereSQL = StringaWhereSQL & "   and Hardware.SIDPostazione <> '" & ModuloInizio.GUID_POSTAZIONE_SCARICO_250.ToString & "'"

                        End If

                        'AGGIUNGO LE CONDIZIONI SPECIFICHE DEL CHIAMANTE
                        StringaWhereSQL = StringaWhereSQL & StringaWhereSQLMostraElementi_internal

                        'NUOVO LANCIO AD UN'ALTRO FORM CON L'ELENCO DEGLI HARDWARE
                        'FORZO IL CAMBIAMENTO DEL CURSORE MOUSE PER EVIDENZIARE CHE STO EFFETTUANDO UN'OPERAZIONE CON TIMEOUT DI CONNESSIONE ABBASTANZA LUNGHI MA NON PER TUTTO IL GIRO
                        System.Windows.Forms.Application.DoEvents()
                        FinestraMDIMain_global.Cursor = Cursors.WaitCursor

                        'CREO L'OGGETTO DEL FORM DA BLOCCARE SULL'INIT APPLICAZIONI
                        Dim NuovoFormElencoHardware As New FormElencoHardwareEreditato350

                        'INDICO IL FORM LANLERIX COME PARENTE DEL APPLICAZIONI SCADUTE
                        NuovoFormElencoHardware.MdiParent = FinestraMDIMain_global

                        'MEMORIZZO IL TITOLO DEL CONTROLLO DA APRIRE
                        Titolo = My.Resources.Elenco_sistemi_per_applicazione & " " & NuovoHardwareCorrente.DisplayName

                        'CARICO LA GRIGLIA CON I DATI SULL'ELENCO DEI COMPONENTI COLLEGATI
                        'NEL CASO DI ESECUZIONE DELL'INSERIMENTO SULLA BARRA DELLE QUERY AVVIO LA QUERY IN MODO ASINCRONO
                        If NuovoFormElencoHardware.ShowNoDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, VersioneDataBase_internal, SwIsHardware, _
                            StringaFromSQL, StringaJoinSQL, StringaWhereSQL, ProgressBarCaricamentoDati_internal, Titolo, FinestraMDIMain_global.Asset1, False) Then

                            'COMINCIO IL CARICAMENTO DEI DATI
                            System.Windows.Forms.Application.DoEvents()
                            NuovoFormElencoHardware.Focus()
                            ' Same sequence as the NORMALE branch; only the join above differs.
                            NuovoFormElencoHardware.CaricaTabellaHardwareAsincrona()

                        End If

                        'RIMETTO TUTTO OK E CARICO IL NUOVO FORM
                        FinestraMDIMain_global.Cursor = Cursors.Default

                End Select

            End If

        End If

    End Sub

    'CONTROLLO CHE GESTISCE L'AGGIORNAMENTO DEL LISTVIEW PER TENERLO AGGIORNO
    Private Sub MenuStripServiziAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripServiziAggiorna.Click

        'RICARICO L'ELENCO DEI SERVIZI
        CaricaTabellaServiziDemoniAsincrona()

    End Sub

    'SALVO UNA QUERY DI LETTURA DATI
    Private Sub MenuStripSalvaQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripSalvaQuery.Click

        'OGGETTO SP GENERICO
        Dim LogiXMC As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'LEGGO LA VERSIONE DEL DATABASE
        Dim VersioneDataBase As Version = VersioneDataBase_internal

        'ESEGUO UNA SELEZIONE PER TIPO DI SELEZIONE
        Select Case TipoQueryCorrente_internal

            'CASO NORMALE
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                ' Saving passes the caller fragments, not the composed query, plus six empty
                ' strings. The type is SOFTWARE_SERVIZI_DEMONI here and the _MEDIAN variant below.
                ' Any other query type saves nothing.
                LogiXMC.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_DEMONI, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", _
                    StringaFromSQLMostraElementi_internal, StringaJoinSQLMostraElementi_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)

                'QUERY DI GESTIONE DELLA QUERY MEDIAN
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                LogiXMC.SalvaQueryXMLConDialog350(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_DEMONI_PER_SERVIZI_ENTERPRISE, SwSelectWithDistinct_internal, StringaFromSQL_internal, StringaJoinSQL_internal, StringaWhereSQL_internal, "", "", "", "", "", "", _
                    StringaFromSQLMostraElementi_internal, StringaJoinSQLMostraElementi_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)

        End Select

    End Sub

    'INVIO PER POSTA UNA QUERY DI LETTURA DATI
    Private Sub MenuStripInviaQueryA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripInviaQueryA.Click

        'OGGETTO SP
        Dim LogiXPMComuniModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' Late-bound objects, so no Outlook interop reference is needed. createitem(0) is a mail
        ' item, Attachments.Add with 1 attaches the file by value, and Display opens the message
        ' for the user without sending it.
        Dim objOutLookApplication As Object
        Dim objOutlookMessage As Object

        'DICHIARO LA VARIABILE PER LA GESTIONE DELL'ALLEGATO
        Dim AllegatoMail As String = ""

        'INTERCEPPO L'EVENTUALE ESECUZIONE DI QUESTO ELEMENTO DI MENù IN ADMINISTRATOR MODE CHE NON AVVIA LE FUNZIONI MAPI PER L'ADMINISTRATOR MODE DI WINDOWS
        If LogiXPMComuniModuliComuni.IsAdministrator = True Then
            ' Runs before any attachment file is written, so nothing is created when Outlook
            ' cannot be opened this way.
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If

        'LEGGO LA VERSIONE DEL DATABASE
        Dim VersioneDataBase As Version = VersioneDataBase_internal

        'ESEGUO UNA SELEZIONE PER TIPO DI SELEZIONE
        Select Case TipoQueryCorrente_internal

            'CASO NORMALE
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryStandard

                ' Mailing passes the composed query and count strings, which
                ' CaricaTabellaServiziDemoniAsincrona fills; before the first load they are still
                ' empty. For a type that is neither NORMALE nor MEDIAN, AllegatoMail stays empty.
                AllegatoMail = LogiXPMComuniModuliComuni.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_DEMONI, StringaQuerySQL_internal, StringaCountSQL_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)

                'QUERY DI GESTIONE DELLA QUERY MEDIAN
            Case StoredProcedures.TipoQueryHardwareSoftwareServizi.QueryServiziEnterprise

                AllegatoMail = LogiXPMComuniModuliComuni.SalvaQueryXMLPerAllegatoMail300(NomeServer_internal, NomeDataBase_internal, VersioneDataBase_internal, ModuliComuni.TipoQuerySQL.ELENCO_SERVIZI_DEMONI_PER_SERVIZI_ENTERPRISE, StringaQuerySQL_internal, StringaCountSQL_internal, StringaWhereSQLMostraElementi_internal, SwIsHardware_internal, SwIncludiScarico_internal, SIDOrganizzazioneCorrente_internal, SIDHardwareCorrente_internal, TitoloFinestra_internal, TitoloFinestra_internal)

        End Select

        'TENTO DI SPEDIRE LA MAIL
        Try

            'CREO UN NUOVO OGGETTO OUTLOOK
            objOutLookApplication = CreateObject("Outlook.application")

            'RECUPERO LA VERSIONE MAJOR DI TALE APPLICAZIONE
            Dim OutLookVersion As Int16 = Val(objOutLookApplication.GetNameSpace("MAPI").Application.Version)

            'APRO UNA NUOVA MAIL
            objOutlookMessage = objOutLookApplication.createitem(0)

            'IMPOSTO IL SOGGETTO DELLA MAIL AL NOME DELLA GRIGLIA VISUALIZZATA
            objOutlookMessage.Subject = My.Resources.Invio_query & ": " & TitoloFinestra_internal

            'AGGIUNGO L'ALLEGATO
            objOutlookMessage.Attachments.Add(AllegatoMail, 1)

            'FINALMENTE VISUALIZZO L'EMAIL
            objOutlookMessage.Display()

        Catch eccezioneOutLook As Exception

            'EMETTO UN MESSAGGIO D'ERRORE
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & eccezioneOutLook.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the localized texts at Load. The title set here is replaced during and after each load.
    ''' </summary>
    Private Sub FormSoftwareElencoApplicazioniEreditato_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Sets texts only; images and layout come from the designer resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Elenco_servizi

        MenuStripServiziMostraElementi.Text = My.Resources.Mostra_elementi
        MenuStripEsportaQuery.Text = My.Resources.Esporta_query
        MenuStripSalvaQuery.Text = My.Resources.Salva_come & " ..."
        MenuStripInviaQueryA.Text = My.Resources.Invia_a & " ..."
        MenuStripServiziAggiorna.Text = My.Resources.Aggiorna

    End Sub

End Class

' Edits one stored ticket, identified by organization, ticket type, reference year and number, by
' spreading its values across many sub-controls hosted on tab pages. CaricaDati runs the one-time
' setup of helper objects, reads the ticket status, and reads the ticket row through a query with
' two fallback sources. It then hands each sub-control its share of the values. The tab Selected
' handlers switch the sub-controls' SwControlloVisibile flags, while event handlers relay edits,
' status changes and hourglass requests to the host and to the other sub-controls.
' SPChiamataModifica collects the current selections from the sub-controls, runs the save
' procedure, then re-reads and re-renders. The private _internal fields are the shared state:
' connection coordinates, ticket key, current status and the values last read from the database.
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti
Imports System.Text
Imports System.Data.SqlClient

''' <summary>
'''  Controllo utente per la modifica di una chiamata
''' </summary>
''' <remarks>Questo controllo ereditato utilizza il pattern Model View Controller (MVC). Si basa su un controller
''' che raggruppa un insieme di sotto controlli, ognuno dedicato a visualizzare/interagire con una ben precisa componente
''' esposta dalla chiamata in Modifica.
''' La creazione, la gestione delle collezioni e l'eliminazione dei sotto controlli è lasciata al Controller, e più precisamente a 
''' questa classe Modifica chiamata, mentre le sotto classi (controlli di TabPage) implementano le Logiche che servono a gestire
''' gli elementi singolarmente.</remarks>
Public Class ModificaChiamata351

#Region " Membri Pubblici "


#Region " Eventi pubblici "
    ''' <summary>
    ''' The five events are the only channel back to the host. ValoriModificati follows every
    ''' sub-control edit, after the modified flag is set. ValoriSalvati follows a successful
    ''' SPChiamataModifica or a suspension or closure state change. CambiaStatoChiamata carries the
    ''' new status.
    ''' </summary>
    Public Event ValoriModificati As ValoriModificatiEventHandler
    Public Event ValoriSalvati As ValoriSalvatiEventHandler
    Public Event CambiaStatoChiamata As CambiaStatoChiamataEventHandler
    ''' <summary>
    ''' MostraClessidra and NascondiClessidra are raised as a pair around the save procedure and
    ''' relayed from several sub-controls. A host that shows an hourglass on the first should expect
    ''' the second to follow.
    ''' </summary>
    Public Event MostraClessidra As MostraClessidraEventHandler
    Public Event NascondiClessidra As NascondiClessidraEventHandler
#End Region

#End Region


#Region " Membri privati "
    ''' <summary>
    ''' Flag di controllo utilizzato per sapere se il controllo ha già ricevuto le coordinate di connessione ai dati di LanleRix
    ''' e se pertanto è inizializzato
    ''' </summary>
    ''' <remarks>Non viene resa settabile dall'esterno ma è gestita privatamente per inizializzare il controllo 
    ''' una sola volta</remarks>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' Flag utilizzato per sapere se è stato modificato almeno uno dei valori contenuti nel controllo
    ''' </summary>
    ''' <remarks>Permette di visualizzare la maschera di conferma prima di chiudere perdendo così le modifiche
    ''' apportate</remarks>
    Private SwOggettoModificato_internal As Boolean = False

    ''' <summary>
    ''' Flag utilizzato per sapere se il controllo è in fase di caricamento dei dati o se li ha già caricati
    ''' </summary>
    Private FinestraInCaricamento_internal As Boolean = False
#End Region

#Region " MEMBRI PRIVATI CHE CONTENGONO I VALORI TEMPORANEI DELLA CHIAMATA "
    ''' <summary>
    ''' NomeServer_internal, NomeDataBase_internal and ConnectionTimeOut_internal are stored once by
    ''' InizializzaControllo. They are then reused by the row query, every sub-control load, the
    ''' print dialogs, the log windows and the save procedure.
    ''' </summary>
    Private NomeServer_internal As String

    Private NomeDataBase_internal As String

    Private ConnectionTimeOut_internal As Short

    ''' <summary>
    ''' SIDOrganizzazione_internal, SIDTipoChiamata_internal, AnnoRiferimento_internal and
    ''' NumeroChiamata_internal are the four-part ticket key set by CaricaDati.
    ''' AggiungiParametriQuerySQL binds exactly these four to the query parameters, so they must be
    ''' assigned before LeggiDatiChiamata runs.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid

    Private SIDTipoChiamata_internal As Guid

    Private AnnoRiferimento_internal As Short

    Private NumeroChiamata_internal As Integer

    ''' <summary>
    ''' The cached status is first read by CaricaDati through StatusChiamata350. It is later
    ''' overwritten by each CambiaStatoChiamata handler, and by SPChiamataModifica when
    ''' FNTicketStatus returns a different value. Every sub-control receives it in CaricaDati.
    ''' </summary>
    Private StatusChiamata_internal As StatusChiamata
#End Region

#Region " Membri privati che contengono i valori originali della chiamata "

    ''' <summary>
    ''' The fields in this region are filled only by LeggiDatiChiamata, in the column order of the
    ''' SELECT, and handed out by CaricaDatiSottocontrolli. SPChiamataModifica does not read them
    ''' back: it takes the values to save from the sub-controls' current selections.
    ''' </summary>
    Private DataApertura_internal As Date
    Private LoginOperatoreApertura_internal As String

    ''' <summary>
    ''' The value is read with GetByte and converted to the TipoOggettoChiamata enum, so the source
    ''' column must be a tinyint. It is passed to the problem-type and support sub-controls and to
    ''' the print preview.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoChiamata

    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' GUID_NULLO here means the ticket has no principal contact station. The Contatto tab and
    ''' CaricaDatiSottocontrolli both use this to choose between the principal and the alternative
    ''' contact page.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid

    ''' <summary>
    ''' The five alternative-contact strings are trimmed on read. Because they are read without a
    ''' Try, their columns must not be NULL. They go only to ControlloContattoAlternativoChiamata.
    ''' </summary>
    Private NomeContattoAlternativo_internal As String
    Private TelefonoContattoAlternativo_internal As String
    Private EMailContattoAlternativo_internal As String
    Private IndirizzoContattoAlternativo_internal As String
    Private NoteContattoAlternativo_internal As String

    ''' <summary>
    ''' The three problem-type levels are passed to most sub-controls at load time. When the
    ''' problem-type control reports a change, ControlloTipoProblema_TipoProblemaModificato sends
    ''' the new triple to the others without updating these fields.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid
    Private TitoloProblema_internal As String
    Private NoteProblema_internal As String

    ''' <summary>
    ''' Supplier, contract, priority and coverage all reach ControlloObiettiviChiamata.
    ''' ControlloSupportoEsterno receives only the supplier. A later supplier or contract change is
    ''' forwarded directly and is not written back here.
    ''' </summary>
    Private SIDFornitoreSupporto_internal As Guid
    Private SIDContratto_internal As Guid
    Private SIDPriorità_internal As Guid
    Private SIDCopertura_internal As Guid

    ''' <summary>
    ''' The two support group types and the support group are read at ordinals 19 to 21. They are
    ''' not passed to any sub-control by CaricaDatiSottocontrolli; ControlloSupportoInterno supplies
    ''' its own selections when saving.
    ''' </summary>
    Private SIDTipoGruppoSupporto1_internal As Guid
    Private SIDTipoGruppoSupporto2_internal As Guid

    Private SIDGruppoSupporto_internal As Guid

    ''' <summary>
    ''' These are read inside Try blocks. A NULL column leaves GUID_NULLO and
    ''' ModuloFunzioni.DATA_DUMMY, which stand for "no suspension" rather than an error.
    ''' </summary>
    Private SIDSospensione_internal As Guid
    Private DataSospensione_internal As Date

    ''' <summary>
    ''' When the column cannot be read, the external code falls back to an empty string and the due
    ''' date to DATA_DUMMY. Both values are passed to ControlloSupportoEsterno.
    ''' </summary>
    Private CodiceChiamataEsterna_internal As String
    Private DataScadenzaAttività_internal As Date

    ''' <summary>
    ''' The column must be a non-NULL tinyint, because GetByte is called without a Try. The value
    ''' goes to ControlloChiusura.
    ''' </summary>
    Private PercentualeCompletamento_internal As Byte

    ''' <summary>
    ''' Three flag identifiers, each with its own note. They are read as alternating Guid and String
    ''' columns at ordinals 27 to 32 and passed together to ControlloTipiFlag.
    ''' </summary>
    Private SIDFlag1_internal As Guid
    Private NoteFlag1_internal As String
    Private SIDFlag2_internal As Guid
    Private NoteFlag2_internal As String
    Private SIDFlag3_internal As Guid
    Private NoteFlag3_internal As String

    ''' <summary>
    ''' The three solution types are the last columns consumed by the reader, at ordinals 33 to 35.
    ''' </summary>
    Private SIDTipoSoluzione1_internal As Guid
    Private SIDTipoSoluzione2_internal As Guid
    Private SIDTipoSoluzione3_internal As Guid
#End Region

#Region " INTERFACCIA PUBBLICA DEL CONTROLLO"

#Region " Delegati per gestire gli eventi "

    ''' <summary>
    ''' Every delegate is parameterless except CambiaStatoChiamataEventHandler, which carries the
    ''' new StatusChiamata so the host does not have to query it.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()
    Public Delegate Sub ValoriSalvatiEventHandler()
    Public Delegate Sub CambiaStatoChiamataEventHandler(ByVal StatoChiamata As StatusChiamata)
    Public Delegate Sub MostraClessidraEventHandler()
    Public Delegate Sub NascondiClessidraEventHandler()
#End Region

#Region " Funzioni e membri pubblici per la gestione generica del controllo "
    ''' <summary>
    ''' Valorizza le variabili interne del controllo ovvero quei valori che servono per connettersi al database
    ''' di LanleRix
    ''' </summary>
    ''' <remarks>Viene chiamato dal sub chiamantes prima che sia stata chiamata l'implementazione della funzionalità
    ''' pubblica del controllo (per esempio per visualizzare gli elenchi e le proprietà</remarks>
    Private Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short)
        ' Because of this guard, only the first call creates the helpers and stores the server,
        ' database and timeout. A later CaricaDati on the same instance with different coordinates
        ' still uses the first ones.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' The SP helper supplies the connection string for LeggiDatiChiamata, the save
            ' procedure, FNTicketStatus and the error details. It stays Nothing until this line
            ' runs, so nothing that uses it may run before CaricaDati.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro()

            ' ModuliComuni_internal is needed immediately by CaricaDati to read the initial ticket
            ' status.
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            Me.NomeServer_internal = NomeServer
            Me.NomeDataBase_internal = NomeDataBase
            Me.ConnectionTimeOut_internal = ConnectionTimeOut

            '22/06/2010
            ControlloIntestazioneChiamata.SwControlloVisibile = True
            ' The header and problem-type sub-controls are flagged visible at setup, so they show
            ' content without waiting for a tab Selected event.
            ControlloTipoProblema.SwControlloVisibile = True
            'End
        End If
    End Sub

    ''' <summary>
    ''' Prepara il controllo con tutti i sottocontrolli vuoti
    ''' </summary>
    ''' <remarks>Utilizzata per esempio prima di iniziare il Caricamento dei dati con la versione 205.44</remarks>
    Public Sub ResettaControlli()
        ' All three hide routines run before the two visible flags are set again. The result is
        ' the same starting state that InizializzaControllo leaves: only the header and
        ' problem-type controls are marked visible.
        Me.NascondiTuttiIControlliTabPageChiamata()
        Me.NascondiTuttiIControlliTabPageContatto()
        Me.NascondiTuttiIControlliTabPageAltri()

        '22/06/2010
        ControlloIntestazioneChiamata.SwControlloVisibile = True
        ControlloTipoProblema.SwControlloVisibile = True
        'End
    End Sub

    ''' <summary>
    ''' Carica tutti i dati definenti la chiamata
    ''' </summary>
    ''' <param name="NomeServer">Nome del server da dove caricare i dati</param>
    ''' <param name="NomeDatabase">Nome del database LanleRix da cui caricare i dati</param>
    ''' <param name="SIDOrganizzazione">SID Organizzaione</param>
    ''' <param name="SIDTipoChiamata">SID della tipologia di chiamata da caricare</param>
    ''' <param name="AnnoRiferimento">Anno di Riferimento della chiamata da caricare</param>
    ''' <param name="NumeroChiamata">Numero della chiamata da caricare</param>
    ''' <remarks></remarks>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
        ' Setup comes first because the status read and the row query both depend on helper
        ' objects that InizializzaControllo creates.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' The key is stored before reading because AggiungiParametriQuerySQL takes the parameter
        ' values from these fields rather than from the arguments.
        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDTipoChiamata_internal = SIDTipoChiamata
        Me.AnnoRiferimento_internal = AnnoRiferimento
        Me.NumeroChiamata_internal = NumeroChiamata

        ' The status is read before the sub-controls are loaded, since each of their CaricaDati
        ' calls receives StatusChiamata_internal.
        Me.StatusChiamata_internal = ModuliComuni_internal.StatusChiamata350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)
        ' The Boolean result is not checked here. On a failed read, LeggiDatiChiamata has already
        ' shown the message, and the sub-controls are loaded with whatever the fields held:
        ' defaults on a first load, or the previous ticket's values on a reload.
        Me.LeggiDatiChiamata()

        Me.CaricaDatiSottocontrolli()
    End Sub

    ''' <summary>
    ''' Load sets the localized tab captions first, then numbers the focus order. The captions do
    ''' not affect the Selected handlers, which match on Name.
    ''' </summary>
    Private Sub ModificaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GlobalizzaControlli()

        'Imposto l'ordine di tabulazione dei controlli
        Dim IndiceTabulazione As Integer = 0
        ' The counter gives consecutive TabIndex values from 0 for the header to 18 for
        ' ControlloServiziAccessori, 19 controls in all. To insert a control, place its assignment
        ' at the wanted position; every later control shifts up by one automatically.
        Me.ControlloIntestazioneChiamata.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloObiettiviChiamata.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.TabControlChiamata.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloTipoProblema.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.TabControlContatto.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloContattoPrincipaleChiamata.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloContattoAlternativoChiamata.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloSupportoInterno.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloSupportoEsterno.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloSospensione.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloChiusura.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloValutazione.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloWorkinfo.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.TabControlAltri.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloDocumenti.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloCondivisioni.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloTipiFlag.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloCollegamenti.TabIndex = IndiceTabulazione
        IndiceTabulazione += 1
        Me.ControlloServiziAccessori.TabIndex = IndiceTabulazione
    End Sub

    ''' <summary>
    ''' Imposta i testi delle TabPage in base alla lingua corrente
    ''' </summary>
    Private Sub GlobalizzaControlli()
        ' Only the Text captions change here. The Name property of each page keeps its designer
        ' value, which is what the TAB_PAGE_ constants are compared against. Note that the
        ' work-info page uses the Note resource and the accessory-services page uses
        ' Servizi_aggiuntivi.
        Me.TabPageContatto.Text = My.Resources.Contatto
        Me.TabPageContattoPrincipale.Text = My.Resources.Contatto_principale
        Me.TabPageContattoAlternativo.Text = My.Resources.Contatto_alternativo
        Me.TabPageTipoProblema.Text = My.Resources.Tipo_problema
        Me.TabPageSupportoInterno.Text = My.Resources.Supporto_interno
        Me.TabPageSupportoEsterno.Text = My.Resources.Supporto_esterno
        Me.TabPageSospensione.Text = My.Resources.Sospensione
        Me.TabPageChiusura.Text = My.Resources.Chiusura
        Me.TabPageValutazione.Text = My.Resources.Valutazione
        Me.TabPageWorkinfo.Text = My.Resources.Note
        Me.TabPageAltri.Text = My.Resources.Altri
        Me.TabPageServiziAccessori.Text = My.Resources.Servizi_aggiuntivi
        Me.TabPageFlag.Text = My.Resources.Flag
        Me.TabPageDocumenti.Text = My.Resources.Documenti
        Me.TabPageCondivisioni.Text = My.Resources.Condivisioni
        Me.TabPageCollegamentiTraChiamate.Text = My.Resources.Collegamenti
    End Sub

    ''' <summary>
    ''' Propietà che restituisce True se l'oggetto è stato modificato e se la finestra chiamante ha attivato la modalità
    ''' con cui viene segnalato che le modifiche apportate devono essere salvate oppure false se ancora non sono state
    ''' apportate modifiche che richiedono il salvataggio. Questa proprietà si attiva/disattiva durante le modifiche.
    ''' Quando poi l'oggetto viene salvato si disattiva con il valore False in modo che possa essere chiuso senza
    ''' chiedere la conferma
    ''' </summary>
    ''' <value>Valore booleano True per ottenere e specificare che almeno un valore modificabile è stato modificato, false
    ''' in caso contrario</value>
    ''' <returns>True o false a seconda se ci sono delle modifiche da salvare oppure no</returns>
    ''' <remarks>Ha senso solo nella modalità di modifica di chiamata</remarks>
    Public Property OggettoModificato() As Boolean
        Get
            ' Within this class the flag is set to True by the ValoriModificati relays and cleared
            ' only through this setter. After a save the host has to clear it itself, or the
            ' close-confirmation logic will still see pending changes.
            Return Me.SwOggettoModificato_internal
        End Get
        Set(ByVal value As Boolean)
            Me.SwOggettoModificato_internal = value
        End Set
    End Property

#End Region

#Region " Funzioni per la gestione dei pulsanti "
    ''' <summary>
    ''' Segnala al controllo di stampare la scheda di ticket
    ''' </summary>
    ''' <remarks>Si utilizza per esempio dai controlli abbinati a pulsanti o voci di menù sulle
    ''' toolbar o barbar delle finestre madri</remarks>
    Public Sub StampaSchedaTicket()
        ' A modal chooser picks the print module for the organization. The preview opens only when
        ' the chooser returns True, and it receives the same SIDModulo and NomeModulo variables
        ' along with the full ticket key and object type.
        Dim Maschera As New FormSceltaModuloStampa350
        Dim SIDOrganizzazione As Guid = ModuloFunzioni.GUID_NULLO
        Dim SIDModulo As Guid = ModuloFunzioni.GUID_NULLO
        Dim NomeModulo As String = ""
        Dim TipoModuloAScegliere As ModuliStampa.TipoModulo = ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO

        SIDOrganizzazione = Me.SIDOrganizzazione_internal
        SIDModulo = ModuloFunzioni.GUID_NULLO

        ' Whatever value TipoOggetto_internal holds, every arm leaves TipoModuloAScegliere at
        ' MODULO_STAMPA_TICKET_GENERICO.
        Select Case Me.TipoOggetto_internal
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                TipoModuloAScegliere = ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                TipoModuloAScegliere = ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            Case TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO
                TipoModuloAScegliere = ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO
            Case Else
                TipoModuloAScegliere = ModuliStampa.TipoModulo.MODULO_STAMPA_TICKET_GENERICO

        End Select

        '17/01/2012
        If Maschera.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, SIDOrganizzazione, SIDModulo, NomeModulo, TipoModuloAScegliere) Then
            'E

            Dim NuovaStampa As New ModuliStampa.FormAnteprimaDiStampa

            '17/01/2012
            NuovaStampa.ShowDialogConDatiPerModuloChiamata(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, New Version(3, 5, 0), SIDOrganizzazione, SIDModulo, NomeModulo, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.TipoOggetto_internal)
            'E

        End If

    End Sub
#End Region

#Region " FUNZIONI PER LA GESTIONE DELLA CHIAMATA "
    ''' <summary>
    ''' Inizializza la stringa di Query SQL che serve per caricare i dati della chiamata corrente
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InizializzaStringaQuerySQL()
        ' The column order is the contract with LeggiDatiChiamata, which reads by ordinal. For
        ' example, SIDSospensione is ordinal 22 and PercentualeCompletamento is 26. Adding a
        ' column anywhere except after the last one shifts every following read, and the two
        ' fallback queries must keep the identical list. The SQL Server function suser_sname turns
        ' each stored operator SID into a login name.
        StringaQuerySQL_internal = "select DataApertura, suser_sname(SIDOperatoreApertura), TipoOggetto, SIDOggetto,"
        StringaQuerySQL_internal &= "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        StringaQuerySQL_internal &= "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        StringaQuerySQL_internal &= "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        StringaQuerySQL_internal &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        StringaQuerySQL_internal &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        StringaQuerySQL_internal &= "   SIDSospensione, DataSospensione,"
        StringaQuerySQL_internal &= "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        StringaQuerySQL_internal &= "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        StringaQuerySQL_internal &= "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
        StringaQuerySQL_internal &= "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento)"
        ' The primary source is the StoricoChiamate table, filtered on the four key columns bound
        ' by AggiungiParametriQuerySQL.
        StringaQuerySQL_internal &= " from StoricoChiamate"
        StringaQuerySQL_internal &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaQuerySQL_internal &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaQuerySQL_internal &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaQuerySQL_internal &= "   and NumeroChiamata = @NumeroChiamata"
    End Sub

    ''' <summary>
    ''' Inizializza la stringa di Query SQL che serve per caricare i dati della chiamata qualora la chiamata corrente
    ''' non è quella attualmente memorizzata come corrente. Caso per cui è necessario cercare la chiamata utilizzando
    ''' le diverse viste logiche.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InizializzaStringaQuerySQLFallBackApertePiùMie()
        ' This is the first fallback. It has the same column list and parameters, but reads from
        ' VWListOfTicketsAssignedToMyGroups. It is used only when executing the primary query
        ' throws, not when the primary query returns no rows.
        StringaQuerySQLFallBackApertePiùMie_internal = "select DataApertura, suser_sname(SIDOperatoreApertura), TipoOggetto, SIDOggetto,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDSospensione, DataSospensione,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento)"
        StringaQuerySQLFallBackApertePiùMie_internal &= " from VWListOfTicketsAssignedToMyGroups"
        StringaQuerySQLFallBackApertePiùMie_internal &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaQuerySQLFallBackApertePiùMie_internal &= "   and NumeroChiamata = @NumeroChiamata"
    End Sub

    ''' <summary>
    ''' Inizializza la stringa di Query SQL che serve per caricare i dati della chiamata qualora la chiamata corrente
    ''' non è quella attualmente memorizzata come corrente. Caso per cui è necessario cercare la chiamata utilizzando
    ''' le diverse viste logiche.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InizializzaStringaQuerySQLFallBackSoloMie()
        ' This is the second and last fallback, reading from VWListOfTicketsAssignedToMe with the
        ' same columns and parameters.
        StringaQuerySQLFallBackSoloMie_internal = "select DataApertura, suser_sname(SIDOperatoreApertura), TipoOggetto, SIDOggetto,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDPostazioneContatto, NomeContattoAlternativo, TelefonoContattoAlternativo,"
        StringaQuerySQLFallBackSoloMie_internal &= "   EMailContattoAlternativo, IndirizzoContattoAlternativo, NoteContattoAlternativo,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3, TitoloProblema, NoteProblema,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDSospensione, DataSospensione,"
        StringaQuerySQLFallBackSoloMie_internal &= "   CodiceChiamataEsterna, DataScadenzaAttività, PercentualeCompletamento,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3,"
        StringaQuerySQLFallBackSoloMie_internal &= "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
        StringaQuerySQLFallBackSoloMie_internal &= "   DataAnnullamento, suser_sname(SIDOperatoreAnnullamento)"
        StringaQuerySQLFallBackSoloMie_internal &= " from VWListOfTicketsAssignedToMe"
        StringaQuerySQLFallBackSoloMie_internal &= " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaQuerySQLFallBackSoloMie_internal &= "   and SIDTipoChiamata = @SIDTipoChiamata"
        StringaQuerySQLFallBackSoloMie_internal &= "   and AnnoRiferimento = @AnnoRiferimento"
        StringaQuerySQLFallBackSoloMie_internal &= "   and NumeroChiamata = @NumeroChiamata"
    End Sub

    ''' <summary>
    ''' Aggiunge al comando i parametri che identificano la chiamata corrente
    ''' </summary>
    Private Sub AggiungiParametriQuerySQL(ByVal Comando As SqlCommand)
        ' AddWithValue infers the SQL type from the .NET type: Guid becomes uniqueidentifier,
        ' Short becomes smallint and Integer becomes int. Each new SqlCommand needs its own
        ' parameter set, which is why this runs once per attempt.
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", Me.SIDTipoChiamata_internal)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", Me.AnnoRiferimento_internal)
        Comando.Parameters.AddWithValue("@NumeroChiamata", Me.NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Carica i valori originali della chiamata
    ''' </summary>
    ''' <returns>True L'operazione di lettura è andata a buon fine, false in caso contrario</returns>
    ''' <remarks></remarks>
    Private Function LeggiDatiChiamata() As Boolean

        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim ErrMess As String = ""
        Dim CampoCorrente As Integer

        ' StringaConnessione comes from the SP helper, so InizializzaControllo must have run first
        ' or this line fails on Nothing.
        MyConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))

        Try
            ' If Open fails, SwErrore stays True, no query runs, the outer Else shows the message,
            ' and the function returns False.
            MyConnection.Open()
        Catch ex As Exception
            SwErrore = True
            ErrMess = ex.Message()
        End Try

        If Not SwErrore Then

            ' The query text is rebuilt on every call, so each read uses the current text rather
            ' than a leftover string.
            Me.InizializzaStringaQuerySQL()
            MyCommand = New SqlCommand(Me.StringaQuerySQL_internal, MyConnection)
            Me.AggiungiParametriQuerySQL(MyCommand)

            Try
                ' Any exception from ExecuteReader moves on to the next source. An empty result
                ' set counts as success and does not trigger a fallback.
                MyDataReader = MyCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                ErrMess = ex.Message
            End Try

            If SwErrore Then
                ' The flag is reset before each retry, so only the last attempt decides the
                ' outcome. For example, if StoricoChiamate throws and the group view succeeds,
                ' SwErrore ends False and the group view's reader is used.
                SwErrore = False

                Me.InizializzaStringaQuerySQLFallBackApertePiùMie()
                MyCommand = New SqlCommand(Me.StringaQuerySQLFallBackApertePiùMie_internal, MyConnection)
                Me.AggiungiParametriQuerySQL(MyCommand)

                Try
                    MyDataReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    ErrMess = ex.Message
                End Try

                If SwErrore Then
                    ' The reset happens again before the third source. If all three throw, ErrMess
                    ' holds the message from the VWListOfTicketsAssignedToMe attempt.
                    SwErrore = False

                    Me.InizializzaStringaQuerySQLFallBackSoloMie()
                    MyCommand = New SqlCommand(Me.StringaQuerySQLFallBackSoloMie_internal, MyConnection)
                    Me.AggiungiParametriQuerySQL(MyCommand)

                    Try
                        MyDataReader = MyCommand.ExecuteReader
                    Catch ex As Exception
                        SwErrore = True
                        ErrMess = ex.Message
                    End Try

                End If

            End If

            ' Only the first row is read. When HasRows is False, every field keeps its previous
            ' value and the function still returns True.
            If Not SwErrore Then

                With MyDataReader
                    If .HasRows Then
                        .Read()
                        ' CampoCorrente is the ordinal cursor. It is advanced after each field so
                        ' that the reads follow the SELECT order exactly.
                        CampoCorrente = 0

                        ' Calls outside a Try require a non-NULL value of the matching SQL type,
                        ' because SqlDataReader throws otherwise. That applies to DataApertura
                        ' here and to most Guid and String columns below.
                        Me.DataApertura_internal = .GetDateTime(CampoCorrente)
                        CampoCorrente += 1

                        ' When the login column cannot be read as a string, for example when it is
                        ' NULL, the operator login becomes an empty string instead of stopping the
                        ' read.
                        Try
                            Me.LoginOperatoreApertura_internal = .GetString(CampoCorrente).Trim()
                        Catch ex As Exception
                            Me.LoginOperatoreApertura_internal = ""
                        End Try
                        CampoCorrente += 1

                        ' GetByte reads the object type as a tinyint, and assigning it to the enum
                        ' field converts the number to TipoOggettoChiamata.
                        Me.TipoOggetto_internal = .GetByte(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDOggetto_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDPostazioneContatto_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.NomeContattoAlternativo_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.TelefonoContattoAlternativo_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.EMailContattoAlternativo_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.IndirizzoContattoAlternativo_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.NoteContattoAlternativo_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.SIDTipoProblema1_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDTipoProblema2_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDTipoProblema3_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.TitoloProblema_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.NoteProblema_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.SIDFornitoreSupporto_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDContratto_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDPriorità_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDCopertura_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDTipoGruppoSupporto1_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDTipoGruppoSupporto2_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDGruppoSupporto_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        ' A NULL suspension identifier is mapped to GUID_NULLO, which is the value
                        ' the rest of the code treats as "none".
                        Try
                            Me.SIDSospensione_internal = .GetGuid(CampoCorrente)
                        Catch ex As Exception
                            Me.SIDSospensione_internal = ModuloFunzioni.GUID_NULLO
                        End Try
                        CampoCorrente += 1

                        Try
                            ' A NULL suspension date is mapped to ModuloFunzioni.DATA_DUMMY, so
                            ' the field always holds a Date.
                            Me.DataSospensione_internal = .GetDateTime(CampoCorrente)
                        Catch ex As Exception
                            Me.DataSospensione_internal = ModuloFunzioni.DATA_DUMMY
                        End Try
                        CampoCorrente += 1

                        Try
                            ' A NULL external ticket code becomes an empty string after the Catch.
                            Me.CodiceChiamataEsterna_internal = .GetString(CampoCorrente).Trim()
                        Catch ex As Exception
                            Me.CodiceChiamataEsterna_internal = ""
                        End Try
                        CampoCorrente += 1

                        Try
                            ' A NULL due date becomes DATA_DUMMY, which is then passed to
                            ' ControlloSupportoEsterno.
                            Me.DataScadenzaAttività_internal = .GetDateTime(CampoCorrente)
                        Catch ex As Exception
                            Me.DataScadenzaAttività_internal = ModuloFunzioni.DATA_DUMMY
                        End Try
                        CampoCorrente += 1

                        ' The completion percentage is read as a byte, so it holds 0 to 255 as
                        ' stored. No range check happens here.
                        Me.PercentualeCompletamento_internal = .GetByte(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDFlag1_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.NoteFlag1_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.SIDFlag2_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.NoteFlag2_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.SIDFlag3_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.NoteFlag3_internal = .GetString(CampoCorrente).Trim()
                        CampoCorrente += 1

                        Me.SIDTipoSoluzione1_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        Me.SIDTipoSoluzione2_internal = .GetGuid(CampoCorrente)
                        CampoCorrente += 1

                        ' The last read is ordinal 35, the third solution type, so CampoCorrente
                        ' is not advanced after it.
                        Me.SIDTipoSoluzione3_internal = .GetGuid(CampoCorrente)

                    End If
                    ' The reader is closed whether or not a row was found, and before the
                    ' connection is closed.
                    .Close()
                End With

            Else
                ' This message appears only after all three sources have thrown, and it shows the
                ' last exception's text.
                MsgBox(ErrMess, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' The connection is closed on both the success path and the failed-query path before
            ' the result is returned.
            MyConnection.Close()
        Else
            MsgBox(ErrMess, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' True means a reader was obtained from one of the three sources. It does not confirm that
        ' a row was found.
        Return Not SwErrore

    End Function

#End Region

#Region " Gestione controlli TabPage Chiamata "

    ''' <summary>
    ''' Every main-tab switch first clears the visible flags of the eight main-tab sub-controls,
    ''' then sets the flag only for the control that belongs to the selected page.
    ''' </summary>
    Private Sub TabControlChiamata_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlChiamata.Selected
        'Elimino gli effetti delle operazioni di render eseguiti sulla precedente pagina selezionata
        Me.NascondiTuttiIControlliTabPageChiamata()

        'Imposto il cursore ad attesa
        Me.Cursor = Cursors.WaitCursor

        ' The page Name is upper-cased and compared with the TAB_PAGE_ constants, so the match
        ' ignores case and is independent of the localized Text. A page with no matching constant
        ' leaves all eight controls hidden.
        Select Case e.TabPage.Name.ToUpper()
            Case TAB_PAGE_TIPO_PROBLEMA

                Me.ControlloTipoProblema.SwControlloVisibile = True

            Case TAB_PAGE_CONTATTO
                ' The nested contact tab is chosen from the principal contact station. With
                ' GUID_NULLO the alternative page is selected. Setting SelectedTab to the page
                ' already selected raises no Selected event, so the visible flag is also set
                ' directly on the next line.
                If Me.SIDPostazioneContatto_internal <> ModuloFunzioni.GUID_NULLO Then
                    TabControlContatto.SelectedTab = TabPageContattoPrincipale
                    Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = True
                Else
                    TabControlContatto.SelectedTab = TabPageContattoAlternativo
                    Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = True
                End If
                'End

            Case TAB_PAGE_SUPPORTO_INTERNO

                Me.ControlloSupportoInterno.SwControlloVisibile = True

            Case TAB_PAGE_SUPPORTO_ESTERNO
                Me.ControlloSupportoEsterno.SwControlloVisibile = True

            Case TAB_PAGE_SOSPENSIONE

                Me.ControlloSospensione.SwControlloVisibile = True

            Case TAB_PAGE_CHIUSURA

                Me.ControlloChiusura.SwControlloVisibile = True

            Case TAB_PAGE_VALUTAZIONE

                Me.ControlloValutazione.SwControlloVisibile = True

            Case TAB_PAGE_WORKINFO

                Me.ControlloWorkinfo.SwControlloVisibile = True

            Case TAB_PAGE_ALTRI
                'RENTALIX 02/05/2007
                'Se è selezionato il Tab Altri e nessuno dei suoi controlli è visualizzato
                'rendo visibile il controllo dei documenti
                If Not Me.ControlloDocumenti.SwControlloVisibile And Not Me.ControlloCondivisioni.SwControlloVisibile And Not Me.ControlloTipiFlag.SwControlloVisibile And Not Me.ControlloCollegamenti.SwControlloVisibile And Not Me.ControlloServiziAccessori.SwControlloVisibile Then
                    Me.ControlloDocumenti.SwControlloVisibile = True
                End If
                'End RENTALIX 02/05/2007

        End Select

        'Ripristino il cursore
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Both contact controls are hidden first, then only the one on the selected nested page is
    ''' marked visible. Any other page name leaves both hidden.
    ''' </summary>
    Private Sub TabControlContatto_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlContatto.Selected
        'Elimino gli effetti delle operazioni di render eseguiti sulla precedente pagina selezionata
        Me.NascondiTuttiIControlliTabPageContatto()

        'Imposto il cursore ad attesa
        Me.Cursor = Cursors.WaitCursor

        Select Case e.TabPage.Name.ToUpper()
            Case TAB_PAGE_CONTATTO_PRINCIPALE

                Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = True

            Case TAB_PAGE_CONTATTO_ALTERNATIVO

                Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = True

        End Select

        'Ripristino il cursore
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The six controls in the Altri group are hidden, then the one matching the selected nested
    ''' page is shown. The comparison uses the same upper-cased Name matching as the main tab.
    ''' </summary>
    Private Sub TabControlAltri_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControlAltri.Selected
        'Elimino gli effetti delle operazioni di render eseguiti sulla precedente pagina selezionata
        Me.NascondiTuttiIControlliTabPageAltri()

        'Imposto il cursore ad attesa
        Me.Cursor = Cursors.WaitCursor

        Select Case e.TabPage.Name.ToUpper()
            Case TAB_PAGE_SERVIZI_ACCESSORI

                Me.ControlloServiziAccessori.SwControlloVisibile = True

            Case TAB_PAGE_FLAG

                Me.ControlloTipiFlag.SwControlloVisibile = True

            Case TAB_PAGE_DOCUMENTI

                Me.ControlloDocumenti.SwControlloVisibile = True

            Case TAB_PAGE_CONDIVISIONI

                Me.ControlloCondivisioni.SwControlloVisibile = True

            Case TAB_PAGE_WORKINFO

                Me.ControlloWorkinfo.SwControlloVisibile = True

            Case TAB_PAGE_COLLEGAMENTI_TRA_CHIAMATE

                Me.ControlloCollegamenti.SwControlloVisibile = True

        End Select

        'Ripristino il cursore
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Exactly eight sub-controls belong to the main-tab group. The header, the objectives, the
    ''' work-info control and the Altri group are left unchanged.
    ''' </summary>
    Private Sub NascondiTuttiIControlliTabPageChiamata()
        Me.ControlloTipoProblema.SwControlloVisibile = False
        Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = False
        Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = False

        Me.ControlloSupportoInterno.SwControlloVisibile = False
        Me.ControlloSupportoEsterno.SwControlloVisibile = False

        Me.ControlloSospensione.SwControlloVisibile = False
        Me.ControlloChiusura.SwControlloVisibile = False

        Me.ControlloValutazione.SwControlloVisibile = False
    End Sub

    ''' <summary>
    ''' Called at the start of every nested contact tab switch and by ResettaControlli.
    ''' </summary>
    Private Sub NascondiTuttiIControlliTabPageContatto()
        Me.ControlloContattoPrincipaleChiamata.SwControlloVisibile = False
        Me.ControlloContattoAlternativoChiamata.SwControlloVisibile = False

    End Sub

    ''' <summary>
    ''' These six flags are the only ones cleared by ResettaControlli and by the Altri tab switch.
    ''' </summary>
    Private Sub NascondiTuttiIControlliTabPageAltri()
        Me.ControlloServiziAccessori.SwControlloVisibile = False
        Me.ControlloTipiFlag.SwControlloVisibile = False
        Me.ControlloDocumenti.SwControlloVisibile = False
        Me.ControlloCondivisioni.SwControlloVisibile = False
        Me.ControlloWorkinfo.SwControlloVisibile = False
        Me.ControlloCollegamenti.SwControlloVisibile = False
    End Sub

    ''' <summary>
    ''' Questa funzione si occupa di rappresentare all'interno di TUTTI i sottocontrolli presenti che sono stati richiesti
    ''' dei dati generici che rappresentano informazioni sulla chiamata. Tra tutti: l'organizzazione, l'anno di riferimeno e 
    ''' il numero di chiamata
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CaricaDatiSottocontrolli()
        'Carico il controllo visibile
        Me.ControlloIntestazioneChiamata.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal)

        '22/06/2010
        Me.ControlloIntestazioneChiamata.SwControlloVisibile = True
        'End

        Me.ControlloObiettiviChiamata.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.DataApertura_internal, Me.SIDFornitoreSupporto_internal, Me.SIDContratto_internal, Me.SIDPriorità_internal, Me.SIDCopertura_internal)

        '22/06/2010
        Me.ControlloObiettiviChiamata.SwControlloVisibile = True
        'End

        Me.ControlloTipoProblema.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.DataApertura_internal, Me.LoginOperatoreApertura_internal, Me.TipoOggetto_internal, Me.SIDOggetto_internal, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.TitoloProblema_internal, Me.NoteProblema_internal)

        ' The nested contact page is selected before the contact controls load. With
        ' SIDPostazioneContatto equal to GUID_NULLO the alternative page is selected; otherwise
        ' the principal page is. When the page actually changes, TabControlContatto_Selected then
        ' sets the matching visible flag.
        If Me.SIDPostazioneContatto_internal <> ModuloFunzioni.GUID_NULLO Then
            Me.TabControlContatto.SelectTab(Me.TabPageContattoPrincipale)
        Else
            Me.TabControlContatto.SelectTab(Me.TabPageContattoAlternativo)
        End If

        ' The principal contact control always receives SIDPostazioneContatto_internal, including
        ' GUID_NULLO when there is no principal contact.
        Me.ControlloContattoPrincipaleChiamata.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.SIDPostazioneContatto_internal)

        ' Unlike the other sub-controls, the alternative contact control receives no ticket key.
        ' It gets only the connection, the status and the five contact strings.
        Me.ControlloContattoAlternativoChiamata.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.StatusChiamata_internal, Me.NomeContattoAlternativo_internal, Me.TelefonoContattoAlternativo_internal, Me.EMailContattoAlternativo_internal, Me.IndirizzoContattoAlternativo_internal, Me.NoteContattoAlternativo_internal)

        Me.ControlloSupportoInterno.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.TipoOggetto_internal, Me.SIDOggetto_internal, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)

        ' Of the four supplier-related values, the external support control receives only the
        ' supplier. It also receives the due date and the external ticket code, which can be the
        ' DATA_DUMMY and empty-string fallbacks.
        Me.ControlloSupportoEsterno.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.TipoOggetto_internal, Me.SIDOggetto_internal, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.SIDFornitoreSupporto_internal, Me.DataScadenzaAttività_internal, Me.CodiceChiamataEsterna_internal)

        Me.ControlloSospensione.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)

        ' Closure receives the completion percentage in addition to the ticket key, status and
        ' problem types.
        Me.ControlloChiusura.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal, Me.PercentualeCompletamento_internal)

        Me.ControlloValutazione.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal)

        Me.ControlloWorkinfo.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal)

        Me.ControlloServiziAccessori.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal)

        ' The flag control receives all three flag identifiers and notes in pairs, in the same
        ' order in which they were read.
        Me.ControlloTipiFlag.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.SIDFlag1_internal, Me.NoteFlag1_internal, Me.SIDFlag2_internal, Me.NoteFlag2_internal, Me.SIDFlag3_internal, Me.NoteFlag3_internal)

        Me.ControlloDocumenti.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal)

        ' This method also runs again from the suspension and closure state-change handlers, each
        ' time with the values last read by LeggiDatiChiamata. Each sub-control's CaricaDati
        ' therefore has to accept being called more than once.
        Me.ControlloCondivisioni.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal)

        '04/08/2010
        Me.ControlloCollegamenti.CaricaDati(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.StatusChiamata_internal, Me.SIDTipoProblema1_internal, Me.SIDTipoProblema2_internal, Me.SIDTipoProblema3_internal)
        'End 04/08/2010
    End Sub

    ''' <summary>
    ''' Forza l'aggiornamento di tutti i sottocontrolli qualora la finestra contenitore sia attiva
    ''' </summary>
    ''' <remarks>Utilizzata per aggiornare il contenuto quando è cambiato il nome dell'organizzazione. Chiamata in 
    ''' precedenza dalla finestra modifica chiamata che non può ricaricare dati, essendo un controllo fragile</remarks>
    Private Sub AggiornaSottocontrolli()
        ' Only the header and objectives are flagged SwControlloDaAggiornare before rendering. The
        ' other fourteen sub-controls are asked to render with the state they already hold.
        Me.ControlloIntestazioneChiamata.SwControlloDaAggiornare = True
        Me.ControlloIntestazioneChiamata.RenderizzaControllo()
        Me.ControlloObiettiviChiamata.SwControlloDaAggiornare = True
        Me.ControlloObiettiviChiamata.RenderizzaControllo()
        Me.ControlloTipoProblema.RenderizzaControllo()
        Me.ControlloContattoPrincipaleChiamata.RenderizzaControllo()
        Me.ControlloContattoAlternativoChiamata.RenderizzaControllo()
        Me.ControlloSupportoInterno.RenderizzaControllo()
        Me.ControlloSupportoEsterno.RenderizzaControllo()
        Me.ControlloSospensione.RenderizzaControllo()
        Me.ControlloChiusura.RenderizzaControllo()
        Me.ControlloValutazione.RenderizzaControllo()
        Me.ControlloServiziAccessori.RenderizzaControllo()
        Me.ControlloTipiFlag.RenderizzaControllo()
        Me.ControlloDocumenti.RenderizzaControllo()
        Me.ControlloCondivisioni.RenderizzaControllo()
        Me.ControlloWorkinfo.RenderizzaControllo()
        Me.ControlloCollegamenti.RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' Each of the sixteen sub-controls, the header included, is sent the new status. Every caller
    ''' updates StatusChiamata_internal before calling this.
    ''' </summary>
    Private Sub InviaNuovoStatoChiamataAiControlli(ByVal StatoChiamata As StatusChiamata)

        Me.ControlloIntestazioneChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloObiettiviChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloTipoProblema.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloContattoPrincipaleChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloContattoAlternativoChiamata.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloSupportoInterno.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloSupportoEsterno.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloServiziAccessori.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloTipiFlag.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloSospensione.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloChiusura.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloValutazione.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloDocumenti.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloCondivisioni.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloWorkinfo.CaricaDatiStatoChiamataModificato(StatoChiamata)
        Me.ControlloCollegamenti.CaricaDatiStatoChiamataModificato(StatoChiamata)
    End Sub

    ''' <summary>
    ''' Only suspension and closure are told that unsaved values exist. The sole caller is the
    ''' external-support ValoriModificati relay.
    ''' </summary>
    Private Sub InviaMessaggioValoriModificatiSenzaSalvareAiControlli()
        Me.ControlloSospensione.CaricaDatiAlcuniValoriModificatiSenzaSalvare()
        Me.ControlloChiusura.CaricaDatiAlcuniValoriModificatiSenzaSalvare()
    End Sub

    ''' <summary>
    ''' This only marks the work-info control as needing an update. The note list is not reloaded
    ''' here.
    ''' </summary>
    Private Sub InviaMessaggioAggiornaElencoNoteAlControllo()
        Me.ControlloWorkinfo.SwControlloDaAggiornare = True
    End Sub
#End Region

#Region " Gestione Eventi Controllo TabPage Chiamata "

#Region " EVENTI CONTROLLO TIPO PROBLEMA "
    Private Sub ControlloTipoProblema_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sets the modified flag before raising ValoriModificati, so a host that reads
    ''' OggettoModificato in its handler sees True.
    ''' </summary>
    Private Sub ControlloTipoProblema_ValoriModificati()
        Me.SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Sends the new problem-type triple to every sub-control except the header and the
    ''' problem-type control. The cached SIDTipoProblema fields stay as they were last read.
    ''' </summary>
    Private Sub ControlloTipoProblema_TipoProblemaModificato(ByVal SIDTipoProblema1 As System.Guid, ByVal SIDTipoProblema2 As System.Guid, ByVal SIDTipoProblema3 As System.Guid)
        Me.ControlloObiettiviChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloContattoPrincipaleChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloContattoAlternativoChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloSupportoInterno.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloSupportoEsterno.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloSospensione.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloChiusura.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloValutazione.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloServiziAccessori.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloTipiFlag.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloDocumenti.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloCondivisioni.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        Me.ControlloWorkinfo.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        '05/08/2010
        Me.ControlloCollegamenti.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        'End 05/08/2010

        Me.ControlloObiettiviChiamata.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
    End Sub

    Public Function SPChiamataModifica() As Boolean
        ' A work-info dialog must be confirmed before anything is saved. On cancel the method
        ' returns False without calling the procedure or raising any event.
        Dim Maschera As New FormInserimentoWorkinfo350
        Dim DescrizioneWorkinfo As String = ""
        Dim FlagPubblico As Boolean = False
        Dim StatoChiamata As StatusChiamata

        If Maschera.ShowDialogConDati(DescrizioneWorkinfo, FlagPubblico, False) Then
            ' The hourglass events bracket only the procedure call. The status read and refresh
            ' that follow run after NascondiClessidra.
            RaiseEvent MostraClessidra()


            ' All values sent are the sub-controls' current selections, not the _internal fields.
            ' The dialog's work-info text and public flag are appended at the end.
            LogiXSP_internal.EseguiProcessoAScalare_SPChiamataModifica_ASYNC(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal, Me.ControlloTipoProblema.TipoOggettoSelezionato, Me.ControlloTipoProblema.SIDOggettoSelezionato, Me.ControlloContattoPrincipaleChiamata.SIDPostazioneContatto, Me.ControlloContattoAlternativoChiamata.NomeContattoAlternativo, Me.ControlloContattoAlternativoChiamata.TelefonoContattoAlternativo, Me.ControlloContattoAlternativoChiamata.eMailContattoAlternativo, Me.ControlloContattoAlternativoChiamata.IndirizzoContattoAlternativo, Me.ControlloContattoAlternativoChiamata.NoteContattoAlternativo, Me.ControlloTipoProblema.SIDTipoProblema1Selezionato, Me.ControlloTipoProblema.SIDTipoProblema2Selezionato, Me.ControlloTipoProblema.SIDTipoProblema3Selezionato, Me.ControlloTipoProblema.TitoloProblema, Me.ControlloTipoProblema.NoteProblema, Me.ControlloSupportoEsterno.SIDFornitoreSupportoSelezionato, Me.ControlloSupportoEsterno.SIDContrattoSelezionato, Me.ControlloSupportoEsterno.SIDCoperturaSelezionato, Me.ControlloSupportoEsterno.SIDPrioritàSelezionato, Me.ControlloSupportoEsterno.CodiceChiamataEsterna, Me.ControlloSupportoEsterno.DataScadenzaAttività, Me.ControlloChiusura.PercentualeCompletamento, Me.ControlloSupportoInterno.SIDTipoGruppoSupporto1Selezionato, Me.ControlloSupportoInterno.SIDTipoGruppoSupporto2Selezionato, Me.ControlloSupportoInterno.SIDGruppoSupportoSelezionato, Me.ControlloTipiFlag.SIDFlag1Selezionato, Me.ControlloTipiFlag.NoteFlag1, Me.ControlloTipiFlag.SIDFlag2Selezionato, Me.ControlloTipiFlag.NoteFlag2, Me.ControlloTipiFlag.SIDFlag3Selezionato, Me.ControlloTipiFlag.NoteFlag3, DescrizioneWorkinfo, FlagPubblico)


            RaiseEvent NascondiClessidra()


            If Not LogiXSP_internal.ErroreProcedura Then
                ' After a successful call the status is read again from the database. It is
                ' broadcast to the sub-controls only when it differs from the cached one; for
                ' example, if the procedure moved the ticket to another state, the cache and all
                ' sixteen controls are updated.
                StatoChiamata = LogiXSP_internal.FNTicketStatus(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal)
                If Me.StatusChiamata_internal <> StatoChiamata Then
                    Me.StatusChiamata_internal = StatoChiamata
                    Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)
                End If

                '22/06/2010
                If DescrizioneWorkinfo.Trim <> "" Then
                    ' The work-info list is flagged for refresh only when the entered description
                    ' is non-blank after Trim.
                    Me.InviaMessaggioAggiornaElencoNoteAlControllo()
                End If
                'End

                '08/07/2010
                Me.LeggiDatiChiamata()
                ' LeggiDatiChiamata runs just before this, so the _internal fields already hold
                ' the saved row when the sub-controls re-render.
                Me.AggiornaSottocontrolli()

                'End

                RaiseEvent ValoriSalvati()
            Else
                ' On failure the procedure's error text is shown and ValoriSalvati is not raised.
                ' When CodiceErroreProcedura equals -1002, a second message about a timeout and
                ' mail server reachability follows.
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                '20/08/2010: test del rilancio dell'errore dalla procedura remota
                If LogiXSP_internal.CodiceErroreProcedura = -1002 Then
                    MsgBox(My.Resources.Si_è_verificato_un_errore_di_timeout & ". " & My.Resources.Verificare_che_il_server_di_posta_sia_raggiungibile_dal_database_di_LanleRix, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
                'End 20/08/2010


            End If

            ' The result mirrors ErroreProcedura. The modified flag is not cleared here; the host
            ' does that through OggettoModificato.
            SPChiamataModifica = Not LogiXSP_internal.ErroreProcedura
        Else
            SPChiamataModifica = False
        End If

    End Function


#End Region

#Region "EVENTI CONTROLLO INTESTAZIONE CHIAMATA"
    Private Sub ControlloIntestazioneChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloIntestazioneChiamata.Load

    End Sub

    Private Sub ControlloIntestazioneChiamata_MostraClessidra() Handles ControlloIntestazioneChiamata.MostraClessidra
        ' DoEvents lets pending window messages be processed before the host reacts to the
        ' hourglass request. Every hourglass relay in this class follows the same pattern.
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloIntestazioneChiamata_NascondiClessidra() Handles ControlloIntestazioneChiamata.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub

    Private Sub ControlloIntestazioneChiamata_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloIntestazioneChiamata.CambiaStatoChiamata
        ' The cache is updated before the broadcast and the host event, so both see the same
        ' status. The header also receives its own state back through the broadcast.
        Me.StatusChiamata_internal = StatoChiamata
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        RaiseEvent CambiaStatoChiamata(StatoChiamata)
    End Sub

#End Region

#Region " EVENTI CONTROLLO SUPPORTO INTERNO "
    ''' <summary>
    ''' The note list of the work-info control is flagged for refresh whenever the internal support
    ''' control reports a change to the notes.
    ''' </summary>
    Private Sub ControlloSupportoInterno_ListaNoteModificata() Handles ControlloSupportoInterno.ListaNoteModificata
        Me.InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub

    Private Sub ControlloSupportoInterno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSupportoInterno.Load

    End Sub

    Private Sub ControlloSupportoInterno_MostraClessidra() Handles ControlloSupportoInterno.MostraClessidra
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloSupportoInterno_NascondiClessidra() Handles ControlloSupportoInterno.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub

    Private Sub ControlloSupportoInterno_ValoriModificati() Handles ControlloSupportoInterno.ValoriModificati
        ' Marks the control as modified, then notifies the host.
        Me.SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub ControlloSupportoInterno_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloSupportoInterno.CambiaStatoChiamata
        ' Same sequence as the header's status change: cache, broadcast, then host event. There is
        ' no full reload of the sub-controls.
        Me.StatusChiamata_internal = StatoChiamata
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        RaiseEvent CambiaStatoChiamata(StatoChiamata)
    End Sub

#End Region

#Region " EVENTI CONTROLLO SUPPORTO ESTERNO "
    Private Sub ControlloSupportoEsterno_FornitoreContrattoModificato(ByVal SIDFornitoreSupporto As System.Guid, ByVal SIDContratto As System.Guid, ByVal SIDPriorità As System.Guid, ByVal SIDCopertura As System.Guid) Handles ControlloSupportoEsterno.FornitoreContrattoModificato
        ' Only the objectives control is told about the new supplier, contract, priority and
        ' coverage. The cached _internal values stay as they were read.
        Me.ControlloObiettiviChiamata.CaricaDatiAggiornaFornitoreContratto(SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura)
    End Sub

    Private Sub ControlloSupportoEsterno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSupportoEsterno.Load

    End Sub

    Private Sub ControlloSupportoEsterno_ValoriModificati() Handles ControlloSupportoEsterno.ValoriModificati
        ' Besides marking the control modified, this tells suspension and closure that unsaved
        ' values are pending, before the host is notified.
        Me.SwOggettoModificato_internal = True
        Me.InviaMessaggioValoriModificatiSenzaSalvareAiControlli()

        RaiseEvent ValoriModificati()
    End Sub

#End Region

#Region " EVENTI CONTROLLO SOSPENSIONE "
    Private Sub ControlloSospensione_ListaNoteModificata() Handles ControlloSospensione.ListaNoteModificata
        Me.InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub

    Private Sub ControlloSospensione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloSospensione.Load

    End Sub

    Private Sub ControlloSospensione_MostraClessidra() Handles ControlloSospensione.MostraClessidra
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloSospensione_NascondiClessidra() Handles ControlloSospensione.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub

    Private Sub ControlloSospensione_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloSospensione.CambiaStatoChiamata
        ' The sub-controls are fully reloaded, using the values from the last LeggiDatiChiamata
        ' rather than a fresh read, before the new status is broadcast. CaricaDatiSottocontrolli
        ' also resets the nested contact tab.
        Me.StatusChiamata_internal = StatoChiamata
        Me.CaricaDatiSottocontrolli()
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'Attivo delle modifiche da salvare che sono delle modifiche già salvate
        RaiseEvent CambiaStatoChiamata(StatoChiamata)
        RaiseEvent ValoriSalvati()
    End Sub

#End Region

#Region " EVENTI CONTROLLO CHIUSURA "
    Private Sub ControlloChiusura_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloChiusura.Load

    End Sub

    Private Sub ControlloChiusura_MostraClessidra() Handles ControlloChiusura.MostraClessidra
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloChiusura_NascondiClessidra() Handles ControlloChiusura.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub

    Private Sub ControlloChiusura_ValoriModificati() Handles ControlloChiusura.ValoriModificati
        Me.SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub ControlloChiusura_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloChiusura.CambiaStatoChiamata
        ' Same reload, broadcast and double-event sequence as the suspension status change.
        Me.StatusChiamata_internal = StatoChiamata
        Me.CaricaDatiSottocontrolli()
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        'Attivo delle modifiche da salvare che sono delle modifiche già salvate
        RaiseEvent CambiaStatoChiamata(StatoChiamata)
        RaiseEvent ValoriSalvati()

    End Sub

#End Region

#Region " EVENTI CONTROLLO VALUTAZIONE "
    Private Sub ControlloValutazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloValutazione.Load

    End Sub

    Private Sub ControlloValutazione_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloValutazione.CambiaStatoChiamata
        ' Only the cache and the broadcast are updated here; unlike suspension and closure, there
        ' is no reload and no ValoriSalvati.
        Me.StatusChiamata_internal = StatoChiamata
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        RaiseEvent CambiaStatoChiamata(StatoChiamata)
    End Sub

#End Region

#Region " EVENTI CONTROLLO COLLEGAMENTI "
    Private Sub ControlloCollegamenti_ListaNoteModificata() Handles ControlloCollegamenti.ListaNoteModificata
        Me.InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub

    Private Sub ControlloCollegamenti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloCollegamenti.Load

    End Sub

    Private Sub ControlloCollegamenti_CambiaStatoChiamata(ByVal StatoChiamata As StatusChiamata) Handles ControlloCollegamenti.CambiaStatoChiamata
        ' Same cache-and-broadcast sequence as the valuation control, followed by the host event.
        Me.StatusChiamata_internal = StatoChiamata
        Me.InviaNuovoStatoChiamataAiControlli(StatoChiamata)

        RaiseEvent CambiaStatoChiamata(StatoChiamata)
    End Sub

#End Region

#Region " EVENTI CONTROLLO CONTATTO PRINCIPALE "
    Private Sub ControlloContattoPrincipaleChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloContattoPrincipaleChiamata.Load

    End Sub

    Private Sub ControlloContattoPrincipaleChiamata_ValoriModificati() Handles ControlloContattoPrincipaleChiamata.ValoriModificati
        ' An edit to the principal contact marks the control as modified and notifies the host.
        Me.SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub

#End Region

#Region " EVENTI CONTROLLO CONTATTO ALTERNATIVO "
    Private Sub ControlloContattoAlternativoChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloContattoAlternativoChiamata.Load

    End Sub

    Private Sub ControlloContattoAlternativoChiamata_ValoriModificati() Handles ControlloContattoAlternativoChiamata.ValoriModificati
        ' Same handling for the alternative contact: set the flag, then raise ValoriModificati.
        Me.SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub

#End Region
#End Region

#Region " Funzioni che permettono di visualizzare gli elenchi"
    ''' <summary>
    ''' Visualizza l'elenco con lo storico delle modifiche
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MostraElencoModifiche()
        ' Each call builds a new modal FormLogModifiche and passes the connection and the full
        ' ticket key. The five list methods differ only in which ShowDialogConDati variant they
        ' call.
        Dim Elenco As New FormLogModifiche()
        Elenco.ShowDialogConDatiModificheChiamata(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Visualizza l'elenco con lo storico delle sospensioni
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MostraElencoSospensioni()
        Dim Elenco As New FormLogModifiche()
        Elenco.ShowDialogConDatiSospensioniChiamata(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Visualizza l'elenco con lo storico delle lavorazioni
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MostraElencoLavorazioni()
        Dim Elenco As New FormLogModifiche()
        Elenco.ShowDialogConDatiLavorazioniChiamata(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Visualizzo tutti i workinfo inseriti
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MostraElencoWorkinfo()
        Dim Elenco As New FormLogModifiche()
        Elenco.ShowDialogConDatiElencoWorkinfo(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal)
    End Sub

    ''' <summary>
    ''' Visualizzo tutti lo storico dei cambiamenti di assegnazione e dei cambiamenti di stato
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MostraElencoLogStatoEAssegnazioni()
        Dim Elenco As New FormLogModifiche()
        Elenco.ShowDialogConDatiElencoLogStatoEAssegnazioni(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoChiamata_internal, Me.AnnoRiferimento_internal, Me.NumeroChiamata_internal)
    End Sub


#End Region

#Region " EVENTI CONTROLLO DOCUMENTI "
    ''' <summary>
    ''' Document, share, link and accessory-service note changes all end in the same work-info
    ''' refresh flag.
    ''' </summary>
    Private Sub ControlloDocumenti_ListaNoteModificata() Handles ControlloDocumenti.ListaNoteModificata
        Me.InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub


    Private Sub ControlloDocumenti_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloDocumenti.Load

    End Sub
#End Region

#Region " EVENTI CONTROLLO AUTORIZZAZIONE "
    ''' <summary>
    ''' Subscribed to ControlloCondivisioni, not to a control matching its own name.
    ''' </summary>
    Private Sub ControlloAutorizzazioni_ListaNoteModificata() Handles ControlloCondivisioni.ListaNoteModificata
        Me.InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub

    Private Sub ControlloCondivisioni_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloCondivisioni.Load

    End Sub

    Private Sub ControlloCondivisioni_MostraClessidra() Handles ControlloCondivisioni.MostraClessidra
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloCondivisioni_NascondiClessidra() Handles ControlloCondivisioni.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub
#End Region

#Region " EVENTI CONTROLLO SERVIZI ACCESSORI "
    Private Sub ControlloServiziAccessori_ListaNoteModificata() Handles ControlloServiziAccessori.ListaNoteModificata
        Me.InviaMessaggioAggiornaElencoNoteAlControllo()
    End Sub

    Private Sub ControlloServiziAccessori_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloServiziAccessori.Load

    End Sub

    Private Sub ControlloServiziAccessori_MostraClessidra() Handles ControlloServiziAccessori.MostraClessidra
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloServiziAccessori_NascondiClessidra() Handles ControlloServiziAccessori.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub
#End Region

#Region " EVENTI CONTROLLO FLAG "
    Private Sub ControlloTipiFlag_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloTipiFlag.Load

    End Sub

    Private Sub ControlloTipiFlag_ValoriModificati() Handles ControlloTipiFlag.ValoriModificati
        Me.SwOggettoModificato_internal = True

        RaiseEvent ValoriModificati()
    End Sub
#End Region

#Region " EVENTI CONTROLLO NOTE "
    Private Sub ControlloWorkinfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlloWorkinfo.Load

    End Sub

    Private Sub ControlloWorkinfo_MostraClessidra() Handles ControlloWorkinfo.MostraClessidra
        Application.DoEvents()

        RaiseEvent MostraClessidra()
    End Sub

    Private Sub ControlloWorkinfo_NascondiClessidra() Handles ControlloWorkinfo.NascondiClessidra
        Application.DoEvents()

        RaiseEvent NascondiClessidra()
    End Sub
#End Region

#End Region

#Region " Costanti private "

    ''' <summary>
    ''' Each constant is the upper-cased designer Name of a tab page, because the Selected handlers
    ''' compare Name.ToUpper() against them. Renaming a page in the designer requires changing its
    ''' constant, or that page will show nothing.
    ''' </summary>
    Private Const TAB_PAGE_TIPO_PROBLEMA As String = "TABPAGETIPOPROBLEMA"


    Private Const TAB_PAGE_CONTATTO As String = "TABPAGECONTATTO"
    Private Const TAB_PAGE_CONTATTO_PRINCIPALE As String = "TABPAGECONTATTOPRINCIPALE"
    Private Const TAB_PAGE_CONTATTO_ALTERNATIVO As String = "TABPAGECONTATTOALTERNATIVO"

    Private Const TAB_PAGE_SUPPORTO_INTERNO As String = "TABPAGESUPPORTOINTERNO"
    Private Const TAB_PAGE_SUPPORTO_ESTERNO As String = "TABPAGESUPPORTOESTERNO"
    Private Const TAB_PAGE_SOSPENSIONE As String = "TABPAGESOSPENSIONE"
    Private Const TAB_PAGE_CHIUSURA As String = "TABPAGECHIUSURA"

    Private Const TAB_PAGE_VALUTAZIONE As String = "TABPAGEVALUTAZIONE"

    Private Const TAB_PAGE_ALTRI As String = "TABPAGEALTRI"
    Private Const TAB_PAGE_SERVIZI_ACCESSORI As String = "TABPAGESERVIZIACCESSORI"
    Private Const TAB_PAGE_FLAG As String = "TABPAGEFLAG"
    Private Const TAB_PAGE_DOCUMENTI As String = "TABPAGEDOCUMENTI"
    Private Const TAB_PAGE_CONDIVISIONI As String = "TABPAGECONDIVISIONI"

    Private Const TAB_PAGE_WORKINFO As String = "TABPAGEWORKINFO"

    Private Const TAB_PAGE_COLLEGAMENTI_TRA_CHIAMATE As String = "TABPAGECOLLEGAMENTITRACHIAMATE"
#End Region

#Region " Variabili membro "

    ''' <summary>
    ''' These fields hold the most recently built query text. The Inizializza routines rebuild them
    ''' before each command is created.
    ''' </summary>
    Private StringaQuerySQL_internal As String
    Private StringaQuerySQLFallBackApertePiùMie_internal As String
    Private StringaQuerySQLFallBackSoloMie_internal As String
    Private StringaQuerySQLFallBackChiuse_internal As String

    ''' <summary>
    ''' Created when the control is constructed and replaced once by InizializzaControllo.
    ''' </summary>
    Private ChiaviRegistro_internal As New LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Nothing until InizializzaControllo runs. It then serves the connection string, the save
    ''' procedure, FNTicketStatus and the error fields ErroreProcedura, DescrizioneErrore and
    ''' CodiceErroreProcedura.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    ''' <summary>
    ''' Also Nothing until InizializzaControllo runs; CaricaDati uses it to read the initial ticket
    ''' status.
    ''' </summary>
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni


#End Region

End Class

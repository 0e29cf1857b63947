#Region "Import"
Imports System.Windows.Forms
Imports System.Net.Mail
Imports LanleRix.StoredProcedures 'Grazie a questa libreria è possibile accedere allo StoredProcedure SP.
Imports LanleRix.ModuliComuni 'Grazie a questa libreria è possibile accedere alla classe di tipo MODULOCOMUNE.
Imports LanleRix.Forms.FormComuni 'Grazie a questa libreria è possibile accedere alla FormComune CosmeticForm.
Imports System.ComponentModel
Imports Microsoft.VisualBasic
#End Region

Partial Public Class FormElencoEsportaOrganizzazioneEreditato350
    Inherits FormMDIChildGenerico

#Region "Variabili modulari e Costruttore"

    'Variabili referenziate ad altre variabile per rentadorzzarne il contenuto.
    Public WithEvents ColonnaOrganizzazione_DescrizioneOrganizzazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Like the organisation column, each field of the area, site, building, floor and room levels
    ''' has its own column object, created when the form is constructed.
    ''' </summary>
    Public WithEvents ColonnaArea_DescrizioneArea_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaSito_DescrizioneSito_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaBuilding_DescrizioneBuilding_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPiano_DescrizionePiano_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaRoom_DescrizioneRoom_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_MatricolaAziendale_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizionePostazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_Telefono_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_Telefono2_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_TelefonoAbitazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_TelefonoAbitazione2_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_TelefonoMobile_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_TelefonoFax_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_EMail_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_Dipartimento_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_AttivaAssistenza_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_AttivaAggiornamentoAutomatico_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneFornitoreSupporto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneContratto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizionePriorità_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneCopertura_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneTipoGruppoSupporto1_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneTipoGruppoSupporto2_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneGruppoSupporto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_UtenteDominioAssociato_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ''' <summary>
    ''' The workstation has three cost-centre levels of its own. The hardware has a separate set of
    ''' three further down, so the two are exported as independent columns.
    ''' </summary>
    Public WithEvents ColonnaPostazione_DescrizioneCentroCosto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaPostazione_DescrizioneCentroSubCosto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaPostazione_DescrizioneCentroSubSubCosto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneFlag1Postazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_NoteFlag1Postazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneFlag2Postazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_NoteFlag2Postazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_DescrizioneFlag3Postazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_NoteFlag3Postazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaPostazione_NotePostazione_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaTipoHardware_DescrizioneTipoHardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaProduttoreHardware_DescrizioneProduttore_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaModelloHardware_DescrizioneModello_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaModelloHardware_PartNumber_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaModelloHardware_NoteModello_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ''' <summary>
    ''' These three columns are the hardware's own cost-centre levels and are distinct from the
    ''' workstation's three above.
    ''' </summary>
    Public WithEvents ColonnaOggettoHardware_DescrizioneCentroCosto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneCentroSubCosto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneCentroSubSubCosto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ''' <summary>
    ''' The hardware keeps its own supplier, contract, priority, coverage and support-group columns,
    ''' separate from the workstation columns with the same suffixes.
    ''' </summary>
    Public WithEvents ColonnaOggettoHardware_DescrizioneFornitoreSupporto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneContratto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizionePriorità_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneCopertura_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto1_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneTipoGruppoSupporto2_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn
    Public WithEvents ColonnaOggettoHardware_DescrizioneGruppoSupporto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DescrizioneFornitoreAcquisto_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NumeroBolla_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DataBolla_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DataDecorrenzaGaranzia_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DurataGaranziaMesi_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DescrizioneHardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_AttivaAssistenza_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_AttivaAggiornamentoAutomatico_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DominioWorkgroup_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NomeNetBIOS_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NomeSistemaOperativo_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_VersioneSistemaOperativo_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_ServicePackSistemaOperativo_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_LinguaSistemaOperativo_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_RAM_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_TipoCPU_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NumeroCPU_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NumeroCore_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NumeroVCPU_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_VelocitàCPU_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_SerialNumber_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_SerialNumber2_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_Matricola_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_UUID_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_VersioneBIOS_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DataBIOS_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_PasswordBIOS_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_IMEI_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_IMEI2_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_PUK_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_PIN_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_MSISDN_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DescrizioneFlag1Hardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NoteFlag1Hardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DescrizioneFlag2Hardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NoteFlag2Hardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_DescrizioneFlag3Hardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_NoteFlag3Hardware_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    Public WithEvents ColonnaOggettoHardware_Note_internal As DataGridViewTextBoxColumn = New DataGridViewTextBoxColumn

    ''' <summary>
    ''' Text values start as empty strings rather than Nothing, so string operations on a field that
    ''' was never assigned do not receive Nothing.
    ''' </summary>
    Public DescrizioneOrganizzazione_internal As String = ""

    Public DescrizioneArea_internal As String = ""

    Public DescrizioneSito_internal As String = ""

    Public DescrizioneBuilding_internal As String = ""

    Public DescrizionePiano_internal As String = ""

    Public DescrizioneRoom_internal As String = ""

    Public MatricolaAziendale_internal As String = ""

    Public DescrizionePostazione_internal As String = ""

    Public Telefono_internal As String = ""

    Public Telefono2_internal As String = ""

    Public TelefonoAbitazione_internal As String = ""

    Public TelefonoAbitazione2_internal As String = ""

    Public TelefonoMobile_internal As String = ""

    Public TelefonoFax_internal As String = ""

    Public EMail_internal As String = ""

    Public Dipartimento_internal As String = ""

    ''' <summary>
    ''' The workstation flags here and the matching hardware flags below start False, while their
    ''' grid columns are text columns.
    ''' </summary>
    Public PostazioneAttivaAggiornamentoAutomatico_internal As Boolean = False

    Public PostazioneAttivaAssistenza_internal As Boolean = False

    Public UtenteDominioAssociato_internal As String = ""

    Public PostazioneDescrizioneCentroCosto_internal As String = ""
    Public PostazioneDescrizioneCentroSubCosto_internal As String = ""
    Public PostazioneDescrizioneCentroSubSubCosto_internal As String = ""

    Public HardwareDescrizioneCentroCosto_internal As String = ""
    Public HardwareDescrizioneCentroSubCosto_internal As String = ""
    Public HardwareDescrizioneCentroSubSubCosto_internal As String = ""

    Public OggettoHardware_DescrizioneFornitoreAcquisto_internal As String = ""

    Public NotePostazione_internal As String = ""

    Public DescrizioneTipoHardware_internal As String = ""

    Public DescrizioneProduttore_internal As String = ""

    Public DescrizioneModello_internal As String = ""

    Public PartNumber_internal As String = ""

    Public NoteModello_internal As String = ""

    Public Postazione_DescrizioneFornitoreSupporto_internal As String = ""
    Public Postazione_DescrizioneContratto_internal As String = ""
    Public Postazione_DescrizionePriorità_internal As String = ""
    Public Postazione_DescrizioneCopertura_internal As String = ""

    Public OggettoHardware_DescrizioneFornitoreSupporto_internal As String = ""
    Public OggettoHardware_DescrizioneContratto_internal As String = ""
    Public OggettoHardware_DescrizionePriorità_internal As String = ""
    Public OggettoHardware_DescrizioneCopertura_internal As String = ""

    Public PostazioneDescrizioneTipoGruppoSupporto1_internal As String = ""
    Public PostazioneDescrizioneTipoGruppoSupporto2_internal As String = ""
    Public PostazioneDescrizioneGruppoSupporto_internal As String = ""

    Public HardwareDescrizioneTipoGruppoSupporto1_internal As String = ""
    Public HardwareDescrizioneTipoGruppoSupporto2_internal As String = ""
    Public HardwareDescrizioneGruppoSupporto_internal As String = ""

    Public NumeroBolla_internal As String = ""

    Public DescrizioneHardware_internal As String = ""

    Public HardwareAttivaAggiornamentoAutomatico_internal As Boolean = False

    Public HardwareAttivaAssistenza_internal As Boolean = False

    Public DominioWorkgroup_internal As String = ""

    Public NomeNetBIOS_internal As String = ""

    Public NomeSistemaOperativo_internal As String = ""

    Public VersioneSistemaOperativo_internal As String = ""

    Public ServicePackSistemaOperativo_internal As String = ""

    Public LinguaSistemaOperativo_internal As String = ""

    Public TipoCPU_internal As String = ""

    Public Matricola_internal As String = ""

    Public SerialNumber_internal As String = ""

    Public SerialNumber2_internal As String = ""

    Public VersioneBIOS_internal As String = ""

    Public PasswordBIOS_internal As String = ""

    Public IMEI_internal As String = ""

    Public IMEI2_internal As String = ""

    Public PUK_internal As String = ""

    Public PIN_internal As String = ""

    Public MSISDN_internal As String = ""

    Public DescrizioneFlag1Postazione_internal As String = ""

    Public Flag1PostazioneNote_internal As String = ""

    Public DescrizioneFlag2Postazione_internal As String = ""

    Public Flag2PostazioneNote_internal As String = ""

    Public DescrizioneFlag3Postazione_internal As String = ""

    Public Flag3PostazioneNote_internal As String = ""

    Public DescrizioneFlag1Hardware_internal As String = ""

    Public NoteFlag1Hardware_internal As String = ""

    Public DescrizioneFlag2Hardware_internal As String = ""

    Public NoteFlag2Hardware_internal As String = ""

    Public DescrizioneFlag3Hardware_internal As String = ""

    Public NoteFlag3Hardware_internal As String = ""

    Public LoginOperatoreModifica_internal As String = ""

    Public Note_internal As String = ""

    'Variabili dichiarate per salvare lo stato del controllo prima dell'evento di modifica e poter valutare l'effettiva azione da far eseguire all'utente.
    Public ProgressBarMaximumSalvato_internal As Integer = 0

    ''' <summary>
    ''' Set to True in EseguiClosing and never cleared in this class. Once closing has begun it
    ''' stays True for the rest of the form's life.
    ''' </summary>
    Public SwRichiestaChiusuraForm_internal As Boolean = False

    'Richiesto da Progettazione Windows Form

    ''' <summary>
    ''' Field initialisers, including every column object declared above, run before this body, so
    ''' all columns already exist when InitializeComponent runs. InitializeComponent takes its
    ''' resources from the type FormElencoEsportaOrganizzazioneEreditato302 and sets Name to that
    ''' type's name. This form's applied resources and Name therefore follow that class, not this
    ''' one.
    ''' </summary>
    Public Sub New()

        InitializeComponent()

    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, meaning on an explicit
        ' Dispose and not from finalisation. InitializeComponent here never assigns components, so
        ' it can be Nothing, and the check prevents calling Dispose on Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose must run in every case so the form's own resources are released.
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormElencoEsportaOrganizzazioneEreditato302))
        Me.SuspendLayout()
        '
        'FormElencoEsportaOrganizzazioneEreditato350
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "FormElencoEsportaOrganizzazioneEreditato302"
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Questa funzione conta i dati da caricare, imposta la barra di caricamento e mostra la finestra.
    ''' </summary>
    ''' <param name="Server">Server dove cercare i dati.</param>
    ''' <param name="DataBase">DataBase cui cercare i dati.</param>
    ''' <param name="ConnTimeOut">Tempo limite che applica all'istruzione SQL. Se la query non viene completata entro il valore specificato (in secondi) viene generato un errore.</param>
    ''' <param name="StringaCount">Query SQL atta a determinare il totale dei dati da elaborare.</param>
    ''' <param name="StringaQuery">Query SQL atta a caricare i dati da elaborare.</param>
    ''' <param name="ProgressBarCaricamento">Controllo che rappresenta lo stato di avanzamento del caricamento dati.</param>
    ''' <param name="Titolo">Titolo della finestra di avanzamento.</param>
    Public Function ShowNoDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Int16, ByVal StringaCount As String, ByVal StringaQuery As String, ByRef ProgressBarCaricamento As ProgressBar, ByVal Titolo As String) As Boolean

        'Flag e descrizione di eventuali errori durante il caricamento dei dati.
        Dim SwErroreCaricamentoDati_internal As Boolean = False
        ' Filled only by failures of Open and EndExecuteReader, and read by the message box near
        ' the end of the method.
        Dim MessaggioErroreCaricamentoDati_internal As String = ""

        'Procede solo se non è già in corso un caricamento della griglia dati.
        If SwCaricamentoGrigliaDatiInEsecuzione_internal = False Then

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            NomeServer_internal = Server

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            NomeDataBase_internal = DataBase

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            ConnectionTimeOut_internal = ConnTimeOut

            'Viene creato un comando SP.
            Dim sp As StoredProcedures.SP = New StoredProcedures.SP(ConnectionTimeOut_internal)

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            StringaCountSQL_internal = StringaCount

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            StringaQuerySQL_internal = StringaQuery

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            ProgressBarCaricamentoDati_internal = ProgressBarCaricamento

            'Imposta alcune variabili interne coi valori inseriti dall'utente, utilizzabile in particolari condizioni.
            TitoloFinestra_internal = Titolo

            'Crea la connessione al database.
            Dim connessione As SqlClient.SqlConnection = New SqlClient.SqlConnection(sp.StringaConnessioneAsincrona(NomeServer_internal, NomeDataBase_internal))

            'Tenta l'apertura della connessione al database selezionato.
            Try
                ' Open is synchronous and blocks the calling thread until it connects or fails;
                ' only the count query afterwards runs asynchronously. If it fails, nothing else
                ' runs against the database. The stored message is shown at the end, the method
                ' returns False, and the form is not shown.
                connessione.Open()
            Catch excErroreConnessione As Exception
                SwErroreCaricamentoDati_internal = True
                ' The message is kept for the message box at the end instead of being shown here.
                MessaggioErroreCaricamentoDati_internal = excErroreConnessione.Message
            End Try

            'Sempre che la connessione sia andata a buon fine, procede con la gestione della query.
            If SwErroreCaricamentoDati_internal = False Then

                'Crea il comando SqlCommand.
                Dim comando As SqlClient.SqlCommand = New SqlClient.SqlCommand(StringaCountSQL_internal, connessione)

                'Definisce 2 variabili per gestire correttamente l'annullo della query.
                Dim Asincrona_Risposta As IAsyncResult, RispostaDueCicloDataReader As SqlClient.SqlDataReader = Nothing

                'Prova ad eseguire la query, in caso di errore notifica a schermo la descrizione dell'errore e disattiva la barra di caricamento.
                Try
                    'Inizializza la richiesta Asincrona.
                    Asincrona_Risposta = comando.BeginExecuteReader
                Catch ecc As Exception
                    ' The flag skips both the DoEvents wait and EndExecuteReader. The connection
                    ' opened above is still closed further down.
                    SwErroreCaricamentoDati_internal = True
                    ' Like failures of Open and EndExecuteReader, this failure is reported by
                    ' the message box at the end.
                    MessaggioErroreCaricamentoDati_internal = ecc.Message
                End Try

                'Sempre che non vi siano problemi con l'avvio della richiesta Asincrona, prosegue col caricamento.
                If SwErroreCaricamentoDati_internal = False Then

                    'Aggiornamento del componente.
                    System.Windows.Forms.Application.DoEvents()

                    'Finchè la richiesta non è terminata continua ad attendere.
                    While Asincrona_Risposta.IsCompleted = False
                        'Aggiornamento del componente.
                        System.Windows.Forms.Application.DoEvents()
                    End While

                    'Tenta l'apertura della risorsa di riposta del comando SqlCommand. 
                    Try
                        'Completa la richiesta tramite la risorsa SqlDataReader.
                        RispostaDueCicloDataReader = comando.EndExecuteReader(Asincrona_Risposta)
                    Catch ecc As Exception
                        'Imposta il flag errore caricamento.
                        SwErroreCaricamentoDati_internal = True
                        'Imposta la variabili contenente la descrizione dell'errore relativo.
                        MessaggioErroreCaricamentoDati_internal = ecc.Message
                    End Try

                    'Sempre che non vi siano problemi con il completamento della richiesta Asincrona, prosegue col caricamento.
                    If SwErroreCaricamentoDati_internal = False Then

                        ' Reached only when EndExecuteReader returned a reader. Only the first
                        ' column of the first row is used, and any further rows or columns from
                        ' the count query are ignored.
                        With RispostaDueCicloDataReader
                            ' An empty result counts as zero records. Maximum and its saved copy
                            ' both become 0, the form still opens, and the method returns True.
                            ' Both branches keep the bar's Maximum and
                            ' ProgressBarMaximumSalvato_internal equal, so later code can compare
                            ' against the saved value.
                            If .HasRows Then
                                ' HasRows guarantees at least one row, so the Boolean returned by
                                ' Read is not checked.
                                .Read()
                                ' The count query must return its total in the first column as a
                                ' SQL int. GetInt32 does no conversion, so a bigint (for example
                                ' from COUNT_BIG) or a NULL there throws, and so does a negative
                                ' total once it reaches ProgressBar.Maximum. None of these is
                                ' caught in this block, so they leave the method as exceptions
                                ' rather than through the False return used for the other
                                ' failures. Example: a count of 1250 gives Maximum = 1250 and
                                ' ProgressBarMaximumSalvato_internal = 1250.
                                NumeroRecord_internal = .GetInt32(0)

                                'Assegna il Max della barra di caricamento.
                                ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord_internal

                                'Salva nella variabile ProgressBarMaximumSalvato_internal il valore della barra totale.
                                ProgressBarMaximumSalvato_internal = NumeroRecord_internal
                            Else
                                'Azzera il Max della barra di caricamento.
                                ProgressBarCaricamentoDati_internal.Maximum = 0

                                'Salva nella variabile ProgressBarMaximumSalvato_internal il valore della barra totale.
                                ProgressBarMaximumSalvato_internal = 0
                            End If

                            'Chiude la risorsa SqlDataReader.
                            .Close()
                        End With

                    End If

                End If

                'Chiude la connessione al database.
                connessione.Close()

            End If

            'Se la connessione allo stabilimento dati non riporta errori prosegue.
            If SwErroreCaricamentoDati_internal = False Then

                'Imposta il titolo della finestra.
                Me.Text = TitoloFinestra_internal & " (... " & My.Resources.lettura_dei_dati_in_corso & ")"
                'Apre la finestra del componente.
                MyBase.Show()

                'Restituisce in ShowNoDialogConDati il valore true.
                Return True
            End If

            'La procedura in caso di errori di connessione al database o altro manda a schermo un avviso riportante l'errore descritto.
            MsgBox(MessaggioErroreCaricamentoDati_internal, MsgBoxStyle.Critical, My.Resources.Attenzione)

            'Se la connessione allo stabilimento dati riporta errori restituisce in ShowNoDialogConDati il valore false.
            Return False
        Else
            'Finestra di errore a segnalazione che è già in corso un caricamento.
            MsgBox(My.Resources.Il_form_corrente_già_impegnato_nel_caricamento_di_una_query_Se_si_desidera_caricare_un_altra_query_occorre_prima_interrompere_il_caricamento_corrente_chiudendo_il_form, MsgBoxStyle.Critical, My.Resources.Attenzione)

            'Se il caricamento è già in corso restituisce in ShowNoDialogConDati il valore false.
            Return False
        End If

    End Function
#End Region

    ''' <summary>
    ''' The base load runs first so its setup is in place before this form adjusts the grid. Column
    ''' reordering is disabled so the grid keeps the order in which the columns are placed.
    ''' </summary>
    Public Overrides Sub EseguiLoad()

        'Esegue le istruzioni contenute nella funzione EseguiLoad() della form padre.
        MyBase.EseguiLoad()

        'Imposta il Tag in modo identificativo e univoco per permettere di verificare se un curatore o supervisore ha accesso a questa form.
        Me.Tag = TipoMDIChild.ELENCO_ESPORTA_ORGANIZZAZIONE

        'Richiamo il settaggio delle dimensioni principali del form.
        CalcolaDimensioniInizialiFinestra()

        'Rende visibile la griglia dati.
        Me.GrigliaDatiVB.Visible = True

        'Impedisce all'utente di riarrangiare le colonne rilasciandole in posizioni differenti.
        Me.GrigliaDatiVB.AllowUserToOrderColumns = False

        'Pulisce la griglia dati.
        Me.GrigliaDatiVB.Rows.Clear()

    End Sub

    ''' <summary>
    ''' The base closing logic runs before the flag is raised and before the bar is reset. The bar
    ''' is the control passed to ShowNoDialogConDati and stored by reference, so resetting it here
    ''' changes the caller's control.
    ''' </summary>
    Public Overrides Sub EseguiClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)

        'Esegue le istruzioni contenute nella funzione EseguiClosing() della form padre.
        MyBase.EseguiClosing(sender, e)

        'Tutte le form che sovrascrivono questa funzione dovranno inserire questa variabile nel punto in cui la propria estensione è in attesa di risposta.
        SwRichiestaChiusuraForm_internal = True

        'Resetta la barra di caricamento.
        Me.ProgressBarCaricamentoDati_internal.Value = 0
        ' Value is set to 0 before the bar is hidden, so it shows no leftover progress when it is
        ' next made visible.
        Me.ProgressBarCaricamentoDati_internal.Visible = False

    End Sub

End Class

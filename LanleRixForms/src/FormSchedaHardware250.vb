' Shows and edits a single hardware asset in a modal dialog, with the editing itself delegated to
' the embedded ControlloModificaHardware control. A caller uses ShowDialogConDati, which records
' the connection settings and the location ids, asks the control to load the record and opens the
' dialog only if that load succeeds. On OK the edited values are copied from the control into the
' class fields, checked for duplicates of matricola, serial number and NetBIOS name within the
' same organisation, and then saved through the stored-procedure wrapper. The dirty flag
' ValoriModificati, raised by the control's event, decides whether closing asks for confirmation,
' while OggettoModificato tells the caller whether a save happened.
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry.ChiaviRegistro
Imports System.Data.SqlClient
Imports System.Math


''' <summary>
''' Form state is shared between methods: ShowDialogConDati fills the location ids and connection
''' settings, and ButtonOK_Click, ButtonSalva_Click and ButtonAllegaEInvia_Click read them later, so
''' ShowDialogConDati must be called before any of the buttons are usable.
''' </summary>
Public Class FormSchedaHardware250

#Region " VariabiliLocali "
    ' *********************************************************************
    '   VARIABILI PRIVATE DI CLASSE
    '
    '
    ' *********************************************************************

    ' *********************************************************************
    '   COSTANTI PER TIPO CONTRATTO
    ' *********************************************************************
    '
    ' IMPORTANTE: I VALORI SEGUENTI SONO LETTERALMENTE QUELLI UTILIZZATI DALLA
    ' STORED PROCEDURE.
    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    ' *********************************************************************
    '   VARIABILI RELATIVE ALLA STRUTTURA AZIENDALE
    ' *********************************************************************
    '
    '
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' These location ids, together with SIDOrganizzazione, are assigned only in ShowDialogConDati
    ''' and are passed unchanged to the save procedure; SIDOrganizzazione also limits every
    ''' duplicate check to one organisation.
    ''' </summary>
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid

    ' *********************************************************************
    '   VARIABILI RELATIVE ALL'HARDWARE
    ' *********************************************************************
    '
    '
    Private SIDHardware As Guid                 'Id dell'hardware

    ''' <summary>
    ''' The hardware fields below are not loaded from the database by this form; ButtonOK_Click
    ''' fills them from the control immediately before the save call, so they only hold meaningful
    ''' values during and after OK.
    ''' </summary>
    Private DescrizioneHardware As String       'Descrizione dell'hardware
    Private NomeNetBIOS As String               'Nome Net BIOS dell'hardware

    Private AttivaAggiornamentoAutomatico As Boolean                        'Attiva l'aggiornamento automatico dell'agente
    Private DataUltimoAggiornamentoAutomatico As DateTime                   'Data di ultimo aggiornamento automatico dell'agente

    Private SIDTipoHardware As Guid             'Id del tipo
    Private DescrizioneTipoHardware As String   'Descrizione del tipo
    Private TipoIcona As Byte                   'Tipo di icona ('P','S','T')

    Private SIDProduttoreHardware As Guid       'Id del produttore
    Private DescrizioneProduttore As String     'Descrizione del produttore

    Private SIDModelloHardware As Guid          'Id del modello
    Private DescrizioneModello As String        'Descrizione del modello

    Private DominioWorkgroup As String          'Dominio o Workgroup
    Private NomeSistemaOperativo As String      'Nome del sistema operativo
    Private VersioneSistemaOperativo As String  'Versione del sistema operativo
    Private ServicePackSistemaOperativo As String   'Service Pack del sistema operativo
    Private LinguaSistemaOperativo As String    'Lingua del sistema operativo

    Private VersioneBIOS As String              'Versione del BIOS
    Private DataBIOS As DateTime                'Data del BIOS
    Private PasswordBIOS As String              'Password del BIOS

    Private IndirizzoMAC As String              'Indirizzo MAC
    Private IndirizzoIP As String               'Indirizzo IP

    Private RAM As Long                         'Quantità di Ram del computer
    Private NumeroCPU As Byte                   'Numero di CPU
    Private TipoCPU As String                   'Tipo di CPU
    Private VelocitàCPU As Integer              'Velocità di clock delle CPU in MHZ

    Private DataUltimaLogin As DateTime         'Data dell'ultima login
    Private LoginUtente As String               'Login utente
    Private NomeUtente As String                'Nome completo utente

    Private NumeroBolla As String               'Numero della bolla
    ''' <summary>
    ''' DataBolla is kept as a string, unlike the other dates, and is handed to the save procedure
    ''' exactly as the control returns it.
    ''' </summary>
    Private DataBolla As String                 'Data della bolla
    Private Matricola As String                 'Numero di matricola
    Private SerialNumber As String              'Numero di serie

    ''' <summary>
    ''' Being a Byte, the warranty duration can only hold 0 to 255 months; the value comes straight
    ''' from the control.
    ''' </summary>
    Private DurataGaranziaMesi As Byte                   'Durata in mesi
    Private DataDecorrenzaGaranzia As DateTime           'Data decorrenza garanzia
    Private AttivaAssistenzaHardware As Boolean     'Attiva la gestione della garanzia


    Private DataModifica As DateTime                        'Data dell'ultima modifica
    Private DescrizioneOperatoreModifica As String          'Operatore che ha eseguito l'ultima modifica
    Private SIDFornitore As Guid                            'Id del fornitore
    Private DescrizioneFornitore As String                  'Descrizione del fornitore
    Private SIDCentroCosto As Guid                          'Id del centro di costo
    Private DescrizioneCentroCosto As String                'Descrizione del centro di costo
    Private SIDCentroSubCosto As Guid                       'Id del sotto centro di costo
    Private DescrizioneCentroSubCosto As String             'Descrizione del sotto centro di costo
    Private SIDCentroSubSubCosto As Guid                    'Id del sotto di sotto centro di costo
    Private DescrizioneCentroSubSubCosto As String          'Descrizione del sotto di sotto centro di costo
    Private SIDGruppoSupporto As Guid                       'Id del gruppo supporto
    Private DescrizioneGruppoSupporto As String             'Descrizione del gruppo supporto
    Private Note As String                                  'Note

    Private SIDContratto As Guid                            'Id del contratto
    Private DescrizioneContratto As String                  'Descrizione del contratto
    Private TipoContratto As String                         'Tipo contratto
    Private DataScadenzaContratto As DateTime               'Scadenza del contratto
    Private NumeroTicketMax As Long                         'Numero massimo di ticket
    Private NumeroTicketUsati As Long                       'Numero di ticket utilizzati

    Private SIDPriorità As Guid                             'Id della priorità
    Private DescrizionePriorità As String                   'Descrizione della priorità
    Private MinutiResponse As Integer                       'Minuti di response
    Private MinutiFix As Integer                            'Minuti di risoluzione

    Private SIDCopertura As Guid                            'Id della copertura
    Private DescrizioneCopertura As String                  'Descrizione della copertura

#End Region

#Region " Dichiarazione di variabili pubbliche "
    ' *********************************************************************
    '   DICHIARAZIONE DI VARIABILI PUBBLICHE DI INZIALIZZAZIONE
    '
    ' *********************************************************************
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' The four date formats are read from the registry defaults in InizializzaControllo, once per
    ''' form instance.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    ''' <summary>
    ''' Server, database and timeout are captured on the first InizializzaControllo call and never
    ''' overwritten, so every later query, save, export and mail attachment on this instance uses
    ''' those first values.
    ''' </summary>
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    ''' <summary>
    ''' Filled in InizializzaControllo by asking the stored-procedure object for the reduced
    ''' database version.
    ''' </summary>
    Private VersioneDataBase_internal As System.Version
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Built with only the timeout, and used here to read the database version during
    ''' initialisation.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
#End Region

#Region " Dichiarazione di variabili private della classe "
    ' *********************************************************************
    '   DICHIARAZIONE DI VARIABILI PRIVATE DI INZIALIZZAZIONE
    '
    ' *********************************************************************
    '
    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean
    ''' <summary>
    ''' ValoriModificati is set by the control's ValoriModificati event, cleared in Load and after a
    ''' successful save, and read by the Closing handler to decide whether to warn about lost
    ''' changes.
    ''' </summary>
    Private ValoriModificati As Boolean
    ''' <summary>
    ''' OggettoModificato becomes True only after the save procedure reports no error, and it is the
    ''' value ShowDialogConDati returns to the caller.
    ''' </summary>
    Private OggettoModificato As Boolean
#End Region

#Region " Dichiarazione di variabili private gestione errori SQL "
    ' *********************************************************************
    '   DICHIARAZIONE DI VARIABILI PRIVATE DI GESTIONE ERRORE
    ' *********************************************************************
    '
    Private ConnessioneSQL As SqlConnection
    Private ComandoSQL As SqlCommand
    Private TabellaSQL As SqlDataReader
    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String
    Private StringaSQL As String
#End Region

#Region " Dichiarazione funzioni pubbliche di inizializzazione "

    ''' <summary>
    ''' Sets up the registry reader, the stored-procedure object, the connection settings, the
    ''' database version and the date formats, guarded so that the work happens only on the first
    ''' call.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Int16)

        ' First call wins: a second call with different server or database arguments returns
        ' without changing anything.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro

            ' The SP object has to exist before the version query below, which goes through it.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' The database version is requested using the server and database just stored in the
            ' fields.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If

    End Sub

#End Region

#Region " Dichiarazione funzioni pubbliche "
    ' *********************************************************************
    '   DICHIARAZIONE DI FUNZIONI E SUB PUBBLICHE
    '
    ' *********************************************************************
    '
    '

    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Int16, _
                                      ByVal Organizzazione As Guid, _
                                      ByVal Area As Guid, _
                                      ByVal Sito As Guid, _
                                      ByVal Building As Guid, _
                                      ByVal Piano As Guid, _
                                      ByVal Room As Guid, _
                                      ByVal Postazione As Guid, _
                                      ByVal Hardware As Guid) As Boolean

        ' Because initialisation runs only once, the fields keep the arguments of the first call,
        ' while CaricaDati below always receives the arguments of this call directly.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The ids are stored so that OK, Salva and AllegaEInvia can use them after the dialog is
        ' shown.
        SIDOrganizzazione = Organizzazione
        SIDArea = Area
        SIDSito = Sito
        SIDBuilding = Building
        SIDPiano = Piano
        SIDRoom = Room
        SIDPostazione = Postazione
        SIDHardware = Hardware

        ' The dialog opens only if the control loads the record; otherwise it is never shown and
        ' the current OggettoModificato is returned, which is False on a new instance.
        If (ControlloModificaHardware.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, Organizzazione, Area, Sito, Building, Piano, Room, Postazione, Hardware)) Then
            ' Load runs inside ShowDialog and calls GlobalizzaControlli, which sets the caption
            ' again from resources; the extended hardware string comes back when the control
            ' raises ValoriModificati.
            Me.Text = ControlloModificaHardware.StringaHardwareEstesa
            ' ShowDialog is modal, so the next line runs only after the form has closed, by which
            ' time OK may have set OggettoModificato.
            Me.ShowDialog()
        End If

        ' True means the save procedure ran without error during this dialog; closing any other
        ' way leaves the value as Load set it, False.
        ShowDialogConDati = OggettoModificato

    End Function

#End Region

    ''' <summary>
    ''' Resets both flags each time the form loads, then sets button captions and the tab order.
    ''' </summary>
    Private Sub FormSchedaHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ValoriModificati = False
        Me.OggettoModificato = False

        'Globalizza i controlli della finestra
        Call Me.GlobalizzaControlli()

        ' The buttons get consecutive tab indexes from 0: Help 0, Salva 1, AllegaEInvia 2, Stampa
        ' 3, OK 4, Annulla 5.
        Dim IndTab As System.Int32 = 0

        ButtonHelp.TabIndex = IndTab
        IndTab += 1

        ButtonSalva.TabIndex = IndTab
        IndTab += 1

        ButtonAllegaEInvia.TabIndex = IndTab
        IndTab += 1

        ButtonStampa.TabIndex = IndTab
        IndTab += 1

        ButtonOK.TabIndex = IndTab
        IndTab += 1

        ButtonAnnulla.TabIndex = IndTab

    End Sub


    ''' <summary>
    ''' Sets the form caption and the OK and Annulla button texts from the resource strings; the
    ''' other buttons are not touched here.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_oggetto_hardware

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Saves the edited hardware: it copies the values from the control, runs up to three duplicate
    ''' checks on one connection, each one asking the user whether to go on, and calls the save
    ''' procedure only if every prompt was answered Yes or no duplicate was found.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim Conn As SqlConnection                   'Connessione
        Dim SQLCmd As SqlCommand                    'Oggetto comando
        Dim TabellaSQL As SqlDataReader             'Tabella SQL
        Dim ErroreConnessioneSQL As Boolean         'Per gestire errori di connessione
        Dim ErroreTabellaSQL As Boolean             'Per gestire errori di selezione tabella
        Dim SQLString As String                     'SQL stringo di comando
        Dim OKContinuaModifica As Boolean           'Se .T. allora prosegue

        ' An empty CustomValues element, passed as the last argument of the save call.
        Dim CustomValues As New XElement("CustomValues")

        ' The SP object built from the stored connection settings supplies both the connection
        ' string and the save procedure used below.
        Dim SPHardware As New SP(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.ConnectionTimeOut_internal)   'Crea un oggetto SP

        ' If the connection cannot be opened the duplicate checks are skipped, so the save further
        ' down still runs with this default.
        OKContinuaModifica = True       'Setta per default ad uscire dalla finestra

        ' Snapshot of every editable value from the control; the save call uses these fields, not
        ' the control.
        DescrizioneHardware = ControlloModificaHardware.DescrizioneHardware
        NomeNetBIOS = ControlloModificaHardware.NomeNetBIOS
        AttivaAggiornamentoAutomatico = ControlloModificaHardware.AttivaAggiornamentoAutomatico

        DominioWorkgroup = ControlloModificaHardware.DominioWorkGroup
        NomeSistemaOperativo = ControlloModificaHardware.NomeSistemaOperativo
        VersioneSistemaOperativo = ControlloModificaHardware.VersioneSistemaOperativo
        ServicePackSistemaOperativo = ControlloModificaHardware.ServicePackSistemaOperativo
        LinguaSistemaOperativo = ControlloModificaHardware.LinguaSistemaOperativo

        VersioneBIOS = ControlloModificaHardware.VersioneBIOS
        DataBIOS = ControlloModificaHardware.DataBIOS
        PasswordBIOS = ControlloModificaHardware.PasswordBIOS

        IndirizzoMAC = ControlloModificaHardware.IndirizzoMAC
        IndirizzoIP = ControlloModificaHardware.IndirizzoIP

        RAM = ControlloModificaHardware.RAM
        NumeroCPU = ControlloModificaHardware.NumeroCPU
        TipoCPU = ControlloModificaHardware.TipoCPU
        VelocitàCPU = ControlloModificaHardware.VelocitàCPU

        NumeroBolla = ControlloModificaHardware.NumeroBolla
        DataBolla = ControlloModificaHardware.DataBolla
        Matricola = ControlloModificaHardware.Matricola
        SerialNumber = ControlloModificaHardware.SerialNumber

        DurataGaranziaMesi = ControlloModificaHardware.DurataGaranziaMesi
        DataDecorrenzaGaranzia = ControlloModificaHardware.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = ControlloModificaHardware.AttivaAssistenzaHardware

        SIDFornitore = ControlloModificaHardware.SIDFornitore

        SIDGruppoSupporto = ControlloModificaHardware.SIDGruppoSupporto

        SIDTipoHardware = ControlloModificaHardware.SIDTipoHardware
        SIDProduttoreHardware = ControlloModificaHardware.SIDProduttoreHardware
        SIDModelloHardware = ControlloModificaHardware.SIDModelloHardware

        SIDCentroCosto = ControlloModificaHardware.SIDCentroCosto
        SIDCentroSubCosto = ControlloModificaHardware.SIDCentroSubCosto
        SIDCentroSubSubCosto = ControlloModificaHardware.SIDCentroSubSubCosto

        SIDContratto = ControlloModificaHardware.SIDContratto
        SIDPriorità = ControlloModificaHardware.SIDPriorità
        SIDCopertura = ControlloModificaHardware.SIDCopertura

        Note = ControlloModificaHardware.Note

        ' The connection string comes from the same SP object that will perform the save, so the
        ' checks and the save target the same database.
        Conn = New SqlConnection(SPHardware.StringaConnessione(Me.NomeServer_internal, Me.NomeDataBase_internal))    'Crea la conessione

        Try
            ' A failed Open only sets ErroreConnessioneSQL; no message is shown to the user.
            Conn.Open()
        Catch SQLException As Exception
            ErroreConnessioneSQL = True
            Dim DescrizioneErrore As String = SQLException.Message
        End Try

        ' The checks run in a fixed order, matricola, serial number, then NetBIOS name; each one
        ' runs only if the previous step left OKContinuaModifica True and the value is not blank
        ' after trimming.
        If Not ErroreConnessioneSQL Then
            'Controlla che la matricola dell'hardware non sia 
            'già utilizzata da un altro oggetto
            If Trim(Matricola) <> "" Then
                ' Counts other hardware in the same organisation with the same matricola;
                ' excluding SIDHardware stops the record being edited from matching itself.
                SQLString = "Select count(*) as RecordCount"
                SQLString = SQLString + " from Hardware"
                SQLString = SQLString + " where Matricola = @Matricola"
                SQLString = SQLString + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQLString = SQLString + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                'Crea il comando
                SQLCmd = New SqlCommand(SQLString, Conn)
                ' The matricola typed by the user goes in as a parameter rather than into the SQL
                ' text.
                SQLCmd.Parameters.AddWithValue("@Matricola", Matricola)

                'Esegue la query
                Try
                    TabellaSQL = SQLCmd.ExecuteReader()
                Catch SQLException As Exception
                    ErroreTabellaSQL = True
                    Dim DescrizioneErrore As String = SQLException.Message
                End Try

                ' The count is read only when the query ran; a failed query leaves
                ' OKContinuaModifica unchanged.
                If Not ErroreTabellaSQL Then
                    Dim HardwarePresenti As Int64

                    With TabellaSQL
                        If .HasRows Then

                            'Preleva il record corrente
                            Call .Read()

                            'Preleva il numero dei record
                            HardwarePresenti = .GetInt32(0)

                            If HardwarePresenti > 0 Then
                                ' Answering No sets OKContinuaModifica to False, which skips the
                                ' remaining checks and the save, leaving the dialog open with the
                                ' edits intact.
                                Dim RisposteMsgBox As MsgBoxResult = MsgBox(My.Resources.Il_numero_matricola_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_matricola_dal_menù_principale_Vuoi_proseguire, _
                                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                ' Processes pending window messages so the form repaints after the
                                ' message box closes, before the next query runs.
                                Application.DoEvents()

                                If RisposteMsgBox = MsgBoxResult.Yes Then
                                    'Continua l'inserimento da parte dell'utente
                                    OKContinuaModifica = True
                                Else
                                    'Annulla l'inserimento da parte dell'utente
                                    OKContinuaModifica = False
                                End If
                            Else
                                OKContinuaModifica = True
                            End If

                        End If

                        'Chiude il lettore di tabella
                        Call .Close()
                    End With

                End If
            End If

            'Controlla che il serial number dell'hardware non sia 
            'già utilizzato da un altro oggetto
            If OKContinuaModifica Then
                ' Blank or whitespace-only serial numbers are never checked, so several items may
                ' share an empty value without any warning.
                If Trim(SerialNumber) <> "" Then
                    SQLString = "Select count(*) as RecordCount"
                    SQLString = SQLString + " from Hardware"
                    SQLString = SQLString + " where SerialNumber = @SerialNumber"
                    SQLString = SQLString + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    ' As with the matricola, the current hardware id is excluded so saving an
                    ' unchanged serial number does not count the record itself.
                    SQLString = SQLString + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    'Crea il comando
                    SQLCmd = New SqlCommand(SQLString, Conn)
                    SQLCmd.Parameters.AddWithValue("@SerialNumber", SerialNumber)

                    'Esegue la query
                    Try
                        TabellaSQL = SQLCmd.ExecuteReader()
                    Catch SQLException As Exception
                        ErroreTabellaSQL = True
                        Dim DescrizioneErrore As String = SQLException.Message
                    End Try

                    If Not ErroreTabellaSQL Then
                        Dim HardwarePresenti As Int64

                        With TabellaSQL
                            If .HasRows Then

                                'Preleva il record corrente
                                Call .Read()

                                'Preleva il numero dei record
                                HardwarePresenti = .GetInt32(0)

                                ' Any count above zero asks the user; zero leaves the save
                                ' enabled.
                                If HardwarePresenti > 0 Then
                                    Dim RisposteMsgBox As MsgBoxResult = MsgBox(My.Resources.Il_serial_number_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_serial_number_dal_menù_principale_Vuoi_proseguire, _
                                        MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    If RisposteMsgBox = MsgBoxResult.Yes Then
                                        'Continua l'inserimento da parte dell'utente
                                        OKContinuaModifica = True
                                    Else
                                        'Annulla l'inserimento da parte dell'utente
                                        OKContinuaModifica = False
                                    End If
                                Else
                                    OKContinuaModifica = True
                                End If

                            End If

                            'Chiude il lettore di tabella
                            Call .Close()
                        End With

                    End If
                End If

            End If

            'Controlla che il Nome NetBIOS dell'hardware non sia 
            'già utilizzato da un altro oggetto
            If OKContinuaModifica Then
                ' The NetBIOS check is the last of the three and follows the same pattern: skipped
                ' when blank, scoped to the organisation, excluding this hardware.
                If Trim(NomeNetBIOS) <> "" Then
                    SQLString = "Select count(*) as RecordCount"
                    SQLString = SQLString + " from Hardware"
                    SQLString = SQLString + " where NomeNetBIOS = @NomeNetBIOS"
                    SQLString = SQLString + "   and SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    SQLString = SQLString + "   and SIDHardware <> '" & SIDHardware.ToString & "'"

                    'Crea il comando
                    SQLCmd = New SqlCommand(SQLString, Conn)
                    SQLCmd.Parameters.AddWithValue("@NomeNetBIOS", NomeNetBIOS)

                    'Esegue la query
                    Try
                        TabellaSQL = SQLCmd.ExecuteReader()
                    Catch SQLException As Exception
                        ErroreTabellaSQL = True
                        Dim DescrizioneErrore As String = SQLException.Message
                    End Try

                    If Not ErroreTabellaSQL Then
                        Dim HardwarePresenti As Int64

                        With TabellaSQL
                            If .HasRows Then

                                'Preleva il record corrente
                                Call .Read()

                                'Preleva il numero dei record
                                HardwarePresenti = .GetInt32(0)

                                If HardwarePresenti > 0 Then
                                    Dim RisposteMsgBox As MsgBoxResult = MsgBox(My.Resources.Il_Nome_NetBIOS_dell_oggetto_che_si_sta_cercando_di_inserire_è_già_assegnato_ad_almeno_un_altro_oggetto_È_possibile_visualizzare_questi_altri_oggetti_effettuando_una_ricerca_per_Nome_NetBIOS_dal_menù_principale_Vuoi_proseguire, _
                                        MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
                                    Application.DoEvents()

                                    If RisposteMsgBox = MsgBoxResult.Yes Then
                                        'Continua l'inserimento da parte dell'utente
                                        OKContinuaModifica = True
                                    Else
                                        'Annulla l'inserimento da parte dell'utente
                                        OKContinuaModifica = False
                                    End If
                                Else
                                    OKContinuaModifica = True
                                End If

                            End If

                            'Chiude il lettore di tabella
                            Call .Close()
                        End With

                    End If
                End If

            End If

            'Chiude la connessione
            Conn.Close()
        End If

        ' The save call passes the location ids, the edited fields and the CustomValues element;
        ' arguments this form does not edit are given fixed values such as GUID_NULLO, 0, empty
        ' strings and DATA_DUMMY.
        If OKContinuaModifica Then
            'Aggiorna l'hardware
            SPHardware.SPHardwareCreaOModifica_ASYNC(NomeServer_internal, NomeDataBase_internal, False, _
                                                     SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, _
                                                     SIDPiano, SIDRoom, SIDPostazione, SIDHardware, SIDTipoHardware, _
                                                     SIDProduttoreHardware, SIDModelloHardware, False, False, GUID_NULLO, _
                                                     SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, GUID_NULLO, _
                                                     SIDContratto, SIDPriorità, SIDCopertura, GUID_NULLO, GUID_NULLO, _
                                                     SIDGruppoSupporto, SIDFornitore, _
                                                     NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, DescrizioneHardware, _
                                                     AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, _
                                                     DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, _
                                                     ServicePackSistemaOperativo, LinguaSistemaOperativo, RAM, TipoCPU, _
                                                     NumeroCPU, 0, 0, VelocitàCPU, IndirizzoMAC, IndirizzoIP, "", SerialNumber, "", _
                                                     VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, GUID_NULLO, GUID_NULLO, _
                                                     "", GUID_NULLO, "", GUID_NULLO, "", "", "", "", "", "", DATA_DUMMY, CustomValues)

            ' On success ValoriModificati is cleared before Close, so the Closing handler does not
            ' ask about losing changes that have just been saved.
            If Not SPHardware.ErroreProcedura Then
                'Setta che i dati sono stati modificati
                ValoriModificati = False
                ' Tells ShowDialogConDati, and so the caller, that the record was written.
                OggettoModificato = True
                Me.Close()
            Else
                'Mostra un messaggio di errore
                MsgBox(SPHardware.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs on every close, including the Close after a successful save; with unsaved edits it asks
    ''' for confirmation, and answering No cancels the close so the user can keep editing.
    ''' </summary>
    Private Sub FormSchedaHardware_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If ValoriModificati Then
            Dim RisposteMsgBox As MsgBoxResult = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            If RisposteMsgBox = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Raised by the control whenever the user edits a value: it marks the form dirty for the
    ''' Closing prompt and refreshes the caption with the control's extended hardware string.
    ''' </summary>
    Private Sub OggettoModificaHardware_ValoriModificati() Handles ControlloModificaHardware.ValoriModificati
        Me.ValoriModificati = True
        Me.Text = ControlloModificaHardware.StringaHardwareEstesa
    End Sub

    ''' <summary>
    ''' Opens the help topic for the hardware properties page, taking the help file and topic id
    ''' from Help35.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim LanleRixHelp As New LanleRix.StoredProcedures.Help35
        Dim Modulo As New LanleRix.ModuliComuni.ModuliComuni(30)

        'Visualizza l'help dedicato a questa pagina
        Modulo.ShowHelp(Me, LanleRixHelp.HelpFile, CStr(HelpNavigator.Topic), LanleRixHelp.TPAssetSchedeHardwareProprietà)
    End Sub

    ''' <summary>
    ''' Printing is done entirely by the control, using the data it currently holds.
    ''' </summary>
    Private Sub ButtonStampa_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStampa.Click
        ControlloModificaHardware.StampaSchedaHardware()
    End Sub

    ''' <summary>
    ''' Exports the hardware to XML; the export receives only the stored connection settings and the
    ''' organisation and hardware ids, not the values currently being edited in the control.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim Modulo As New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_internal)
        Dim Percorso As String = System.Environment.GetFolderPath( _
        Environment.SpecialFolder.Personal)

        Call Modulo.SalvaOggettoHardwareXML(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDHardware)

    End Sub

    ''' <summary>
    ''' Builds an XML file for the hardware, then opens a new mail item with that file attached so
    ''' the user can send it.
    ''' </summary>
    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click
        Dim Modulo As New LanleRix.ModuliComuni.ModuliComuni(Me.ConnectionTimeOut_internal)
        Dim PercorsoTemporaneo As String = ""
        Dim NomeFile As String = ""

        ' The returned file name is the attachment path, and PercorsoTemporaneo is appended to the
        ' mail subject.
        NomeFile = Modulo.SalvaOggettoHardwareXMLPerAllegatoMail(Me.NomeServer_internal, Me.NomeDataBase_internal, Me.SIDOrganizzazione, Me.SIDHardware, PercorsoTemporaneo)

        Dim objema, objema_volleyball
        Dim versione As Int16

        ' The mail client is reached through late-bound COM automation via CreateObject, so any
        ' failure, including no registered mail application, ends up in the Catch and is shown to
        ' the user with the error text.
        Try
            objema = CreateObject("Outlook.application")
            versione = Val(objema.GetNameSpace("MAPI").Application.Version)
            objema_volleyball = objema.createitem(0)
            objema_volleyball.Subject = My.Resources.Invio_oggetto_hardware & " " & PercorsoTemporaneo
            objema_volleyball.Attachments.Add(NomeFile, 1)    'Il valore 1 indica un file, 4 indica un collegamento
            ' Display opens the item for the user to review and send; nothing is sent
            ' automatically.
            objema_volleyball.Display()
        Catch SQLException As Exception
            Dim DescrizioneErrore As String = SQLException.Message
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub
End Class

' A modal dialog that gathers the shared attributes for a batch of hardware objects located under
' a selected tree node, then passes them, together with how many objects to create, to
' FormCreaOggettoHardwareMultiploLog300. ShowDialogConDati is the entry point: it sets up
' connection settings once, reads the location SIDs from the node's Tag, has the embedded
' OggettoCreaHardwareMultiplo300 control load its data for that location, and shows the form. When
' OK is clicked, ButtonOK_Click copies the control's values into this class's fields, hands them
' and the caller's progress bar to the log form, and closes. Most private fields therefore only
' stage values between the embedded control and the log form.
Imports LanleRix.ModuliComuni
Public Class FormCreaOggettoHardwareMultiplo300

    Private CONTRATTO_SENZA_SCADENZA As String = "I"
    Private CONTRATTO_A_SCADENZA As String = "S"
    Private CONTRATTO_A_CONSUMO As String = "C"

    Private NodoPadre As TreeNode
    Private FinestraInCaricamento As Boolean

    'Controllo inizializzato
    Private SwControlloInizializzato_internal As Boolean = False

    'Formati standard di Data&Ora e solo Data
    '-----------------------------------------
    Private FormatoDataOraLunga_internal As String
    ''' <summary>
    ''' These date formats stay Nothing until InizializzaControllo copies them from the registry
    ''' defaults.
    ''' </summary>
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    'Nome del server
    Private NomeServer_internal As String

    'Nome del database
    Private NomeDataBase_internal As String

    'Connection Time Out
    Private ConnectionTimeOut_internal As Int16

    'Versione Database
    Private VersioneDataBase_internal As Version

    'Configurazione di LanleRix
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing

    'Oggetto contenente le chiavi utilizzate sul registro di configurazione Windows
    Private ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro

    'Oggetto per gestire le Stored Procedure
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    '--------------------------------------------------------------------------------------------------------------
    'Variabili relative alla query sul database
    '--------------------------------------------------------------------------------------------------------------

    'Query al database
    Private ConnessioneSQL As System.Data.SqlClient.SqlConnection
    Private ComandoSQL As System.Data.SqlClient.SqlCommand
    Private TabellaSQL As System.Data.SqlClient.SqlDataReader = Nothing

    Private ErroreConnessioneSQL As Boolean
    Private ErroreComandoSQL As Boolean
    Private ErroreTabellaSQL As Boolean
    Private DescrizioneErroreSQL As String
    Private StringaSQL As String

    'Variabili per gestire le query al database
    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' Together with SIDOrganizzazione, these location keys come from the selected node's Tag in
    ''' ShowDialogConDati. The same values go both to CaricaDati and to the log form, so the objects
    ''' are created where the control loaded its data.
    ''' </summary>
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid

    'Variabili relative alle caratteristiche dell'Hardware
    '-----------------------------------------------------
    Private SIDHardware As Guid
    Private DescrizioneHardware As String
    Private NomeNetBIOS As String
    Private AttivaAggiornamentoAutomatico As Boolean = False
    Private DataUltimoAggiornamentoAutomatico As DateTime

    'Variabili relative al TipoHardware in uso per questo Hardware
    Private SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Byte

    'Variabili relative al Produttore
    Private SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String

    'Variabili relative al Modello dell'Hardware
    Private SIDModelloHardware As Guid
    Private DescrizioneModello As String

    'Variabili relative alla configurazione di rete, al Sistema Operativo e alla configurazione fisica
    '--------------------------------------------------------------------------------------------------
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String
    Private IndirizzoMAC As String
    Private IndirizzoIPv4 As String
    Private IndirizzoIPv6 As String
    Private RAM As Long
    Private NumeroCPU As Byte
    Private TipoCPU As String
    Private VelocitàCPU As Integer

    'Variabili relative alla login utente
    '------------------------------------
    Private DataUltimaLogin As DateTime
    Private LoginUtente As String
    Private NomeUtente As String

    'Variabili relative alla compera dell'Hardware
    '---------------------------------------------
    Private NumeroBolla As String
    Private DataBolla As String

    'Variabili dell'Hardware
    '-----------------------
    Private Matricola As String
    Private SerialNumber As String
    Private UUID As Guid
    Private DurataGaranziaMesi As Byte
    Private DataDecorrenzaGaranzia As DateTime
    ''' <summary>
    ''' The True default lasts only until ButtonOK_Click overwrites it with the control's value.
    ''' </summary>
    Private AttivaAssistenzaHardware As Boolean = True

    'Altre variabili relative all'Hardware
    Private DataModifica As DateTime
    Private DescrizioneOperatoreModifica As String

    'Costo effettivo dell'oggetto
    '----------------------------
    Private SIDFornitore As Guid
    Private DescrizioneFornitore As String

    Private SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String
    Private SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String
    Private SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String

    'Richieste di supporto al gruppo
    Private SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String

    'Eventuali note
    Private Note As String

    'Variabili relative al Tipo di Contratto
    '---------------------------------------
    Private SIDContratto As Guid
    Private DescrizioneContratto As String
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long

    'Variabili relative alla Priorità dell'Attività
    '----------------------------------------------
    Private SIDPriorità As Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Int32
    Private MinutiFix As Int32

    'Variabili relative alla Copertura dell'Attività
    '-----------------------------------------------
    Private SIDCopertura As Guid
    Private DescrizioneCopertura As String

    'Variabile per gestire le apertura della form in base al pulsante cliccato sul form chiamante
    '--------------------------------------------------------------------------------------------
    Private ValoreRitorno As System.Windows.Forms.DialogResult = Windows.Forms.DialogResult.Cancel
    ''' <summary>
    ''' Decides whether ButtonAnnulla_Click stores OK or Cancel in ValoreRitorno.
    ''' </summary>
    Private SwPremutoApplicaAlmenoUnaVolta As Boolean = False

    'Barra di avanzamento relativa alla creazione automatica degli oggetti hardware
    '------------------------------------------------------------------------------
    Private ProgressBarCaricamentoDati As ProgressBar
    Private NodoSelezionato As TreeNode

    ''' <summary>
    ''' Creates the registry and stored-procedure helpers, stores the connection settings and asks
    ''' the database for its version. The connection settings and the version later go to the log
    ''' form. ShowDialogConDati calls it at most once per instance, guarded by
    ''' SwControlloInizializzato_internal.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
        ' The SP helper must exist before the version query below, because that query runs through
        ' it with this timeout.
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' This queries the server, so a wrong server or database name surfaces here, before any
        ' data is loaded.
        VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

        'Formati standard di Data&Ora e solo Data
        FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
        FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
        FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
        FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

    End Sub

    Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Int16, _
                          ByVal Nodo As TreeNode, ByRef ProgressBarCaricamento As ProgressBar)

        ' The flag is set before initialisation runs. On later calls on the same instance, the new
        ' server, database and timeout still reach CaricaDati. The values forwarded by
        ' ButtonOK_Click keep those from the first call.
        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            'Inizializza il controllo.
            InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        End If

        ' The node is kept for the lifetime of the form. The SID reads below dereference it, so
        ' Nodo must not be Nothing.
        NodoSelezionato = Nodo

        ' Tag is typed Object, so these property reads are late-bound and resolved at run time.
        ' The node's Tag must expose every one of these SID properties, or the member lookup fails
        ' before the form opens.
        SIDOrganizzazione = NodoSelezionato.Tag.SIDOrganizzazione
        SIDArea = NodoSelezionato.Tag.SIDArea
        SIDSito = NodoSelezionato.Tag.SIDSito
        SIDBuilding = NodoSelezionato.Tag.SIDBuilding
        SIDPiano = NodoSelezionato.Tag.SIDPiano
        SIDRoom = NodoSelezionato.Tag.SIDRoom
        SIDPostazione = NodoSelezionato.Tag.SIDPostazione

        ' The progress bar is only stored here. This form never updates it.
        ProgressBarCaricamentoDati = ProgressBarCaricamento

        'Carica i dati nel controllo
        OggettoCreaHardwareMultiplo300.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione)

        ' Blocks until the form closes, either through ButtonOK_Click's Close or through
        ' cancelling.
        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' The control's values are copied into the fields first, then everything is handed to the log
    ''' form in one call, and the form closes afterwards. A new log form is built on every click.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim NuovoLogCreaOggettoHardwareMultiplo300 As New FormCreaOggettoHardwareMultiploLog300

        DescrizioneHardware = OggettoCreaHardwareMultiplo300.DescrizioneHardware
        NomeNetBIOS = OggettoCreaHardwareMultiplo300.NomeNetBIOS
        AttivaAggiornamentoAutomatico = OggettoCreaHardwareMultiplo300.AttivaAggiornamentoAutomatico

        DominioWorkgroup = OggettoCreaHardwareMultiplo300.DominioWorkGroup
        NomeSistemaOperativo = OggettoCreaHardwareMultiplo300.NomeSistemaOperativo
        VersioneSistemaOperativo = OggettoCreaHardwareMultiplo300.VersioneSistemaOperativo
        ServicePackSistemaOperativo = OggettoCreaHardwareMultiplo300.ServicePackSistemaOperativo
        LinguaSistemaOperativo = OggettoCreaHardwareMultiplo300.LinguaSistemaOperativo

        VersioneBIOS = OggettoCreaHardwareMultiplo300.VersioneBIOS
        DataBIOS = OggettoCreaHardwareMultiplo300.DataBIOS
        PasswordBIOS = OggettoCreaHardwareMultiplo300.PasswordBIOS

        IndirizzoMAC = OggettoCreaHardwareMultiplo300.IndirizzoMAC
        IndirizzoIPv4 = OggettoCreaHardwareMultiplo300.IndirizzoIPv4
        IndirizzoIPv6 = OggettoCreaHardwareMultiplo300.IndirizzoIPv6

        RAM = OggettoCreaHardwareMultiplo300.RAM
        NumeroCPU = OggettoCreaHardwareMultiplo300.NumeroCPU
        TipoCPU = OggettoCreaHardwareMultiplo300.TipoCPU
        VelocitàCPU = OggettoCreaHardwareMultiplo300.VelocitàCPU

        NumeroBolla = OggettoCreaHardwareMultiplo300.NumeroBolla
        DataBolla = OggettoCreaHardwareMultiplo300.DataBolla

        Matricola = OggettoCreaHardwareMultiplo300.Matricola
        SerialNumber = OggettoCreaHardwareMultiplo300.SerialNumber

        DurataGaranziaMesi = OggettoCreaHardwareMultiplo300.DurataGaranziaMesi
        DataDecorrenzaGaranzia = OggettoCreaHardwareMultiplo300.DataDecorrenzaGaranzia
        AttivaAssistenzaHardware = OggettoCreaHardwareMultiplo300.AttivaAssistenzaHardware

        'Costo del hardware
        SIDFornitore = OggettoCreaHardwareMultiplo300.SIDFornitore
        SIDGruppoSupporto = OggettoCreaHardwareMultiplo300.SIDGruppoSupporto

        'Tipo hardware
        SIDTipoHardware = OggettoCreaHardwareMultiplo300.SIDTipoHardware

        SIDProduttoreHardware = OggettoCreaHardwareMultiplo300.SIDProduttoreHardware
        SIDModelloHardware = OggettoCreaHardwareMultiplo300.SIDModelloHardware

        'Costo effettivo
        SIDCentroCosto = OggettoCreaHardwareMultiplo300.SIDCentroCosto
        SIDCentroSubCosto = OggettoCreaHardwareMultiplo300.SIDCentroSubCosto
        SIDCentroSubSubCosto = OggettoCreaHardwareMultiplo300.SIDCentroSubSubCosto

        'Contratto
        SIDContratto = OggettoCreaHardwareMultiplo300.SIDContratto
        SIDPriorità = OggettoCreaHardwareMultiplo300.SIDPriorità
        SIDCopertura = OggettoCreaHardwareMultiplo300.SIDCopertura

        Note = OggettoCreaHardwareMultiplo300.Note
        UUID = OggettoCreaHardwareMultiplo300.UUID

        ' Arguments are positional, so their order must match the log form's parameter list
        ' exactly. For example, TipoCPU comes before NumeroCPU here, although the fields above are
        ' declared the other way round. The up-down Value is a Decimal. CShort rounds it to the
        ' nearest even whole number, so 2.5 becomes 2, and it throws OverflowException above
        ' 32767. LoginUtente and NomeUtente are forwarded with whatever they hold, because nothing
        ' in this class assigns them.
        NuovoLogCreaOggettoHardwareMultiplo300.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, _
                           VersioneDataBase_internal, CShort(OggettoCreaHardwareMultiplo300.UpDownNumeroOggettiDaCreare.Value), _
                           SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione, _
                           SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDCentroCosto, SIDCentroSubCosto, SIDCentroSubSubCosto, SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto, SIDFornitore, _
                           NumeroBolla, DataBolla, DataDecorrenzaGaranzia, DurataGaranziaMesi, _
                           DescrizioneHardware, AttivaAssistenzaHardware, AttivaAggiornamentoAutomatico, NomeNetBIOS, LoginUtente, NomeUtente, _
                           DominioWorkgroup, NomeSistemaOperativo, VersioneSistemaOperativo, ServicePackSistemaOperativo, LinguaSistemaOperativo, _
                           RAM, TipoCPU, NumeroCPU, VelocitàCPU, IndirizzoMAC, IndirizzoIPv4, IndirizzoIPv6, SerialNumber, UUID, _
                           VersioneBIOS, DataBIOS, PasswordBIOS, Matricola, Note, ProgressBarCaricamentoDati)

        ' Runs once the call to the log form returns. It ends the ShowDialog started in
        ' ShowDialogConDati.
        Me.Close()

    End Sub

    ''' <summary>
    ''' Texts are localised first, then the tab order is set to Help 0, OK 1, Annulla 2. The
    ''' embedded control and any other controls keep their designer tab indexes.
    ''' </summary>
    Private Sub FormProprietàHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Globalizza la form
        GlobalizzaControlli()

        'Imposta l'indice di Tabulazione
        '-------------------------------
        Dim progressivoTabulazione As Int32 = 0

        ButtonHelp.TabIndex = progressivoTabulazione
        progressivoTabulazione += 1

        ButtonOK.TabIndex = progressivoTabulazione
        progressivoTabulazione += 1

        ButtonAnnulla.TabIndex = progressivoTabulazione

    End Sub

    ''' <summary>
    ''' The captions come from My.Resources, so they follow the resource culture in effect when the
    ''' form loads.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Creazione_nuovi_oggetti_hardware
        ButtonOK.Text = My.Resources.Crea_oggetti
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' A new help helper and ModuliComuni instance are created on each click. The help file and
    ''' topic come from Help35, and ShowHelp opens that topic with this form as parent.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        'Visualizza l'Help della finestra
        Dim LanleRixHelp As New StoredProcedures.Help35
        Dim OggettoHelp As New LanleRix.ModuliComuni.ModuliComuni(30)

        OggettoHelp.ShowHelp(Me, LanleRixHelp.HelpFile, HelpNavigator.Topic, LanleRixHelp.TPAssetSchedeHardwareCreazione)

    End Sub

    ''' <summary>
    ''' This only records the result in ValoreRitorno: OK if SwPremutoApplicaAlmenoUnaVolta is set,
    ''' otherwise Cancel. It does not close the form.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        If SwPremutoApplicaAlmenoUnaVolta Then

            ValoreRitorno = Windows.Forms.DialogResult.OK

        Else

            ValoreRitorno = Windows.Forms.DialogResult.Cancel

        End If

    End Sub

End Class
